''' <summary>
''' Typed collection of PhotoIDLayout records. NewBaseType makes the base create PhotoIDLayout
''' objects, and the indexer returns Nothing instead of throwing. Current returns Nothing when the
''' cursor sits past the end and MoveFirst fails. AddChild and AddNew do nothing and return Nothing
''' and 0.
''' </summary>
<Serializable()> _
Public Class PhotoIDLayouts
    Inherits PhotoIDLayoutCollection

    Public CollectionName As String = "PhotoIDLayouts"

    Default Public Overloads Property Item(ByVal index As Integer) As PhotoIDLayout
        Get
            Try
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(Value As PhotoIDLayout)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overloads Function Current() As PhotoIDLayout
        If mindex = Count AndAlso Not MoveFirst() Then
            Return Nothing
        Else
            Return Item(mindex)
        End If
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer
        Return 0
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ALBEDEX.PhotoIDLayout
    End Sub

End Class
