''' <summary>
''' Typed collection of ReaderLED records. NewBaseType makes the base create ReaderLED objects,
''' Current rewinds with MoveFirst when the cursor equals Count, and AddChild and AddNew do nothing.
''' </summary>
<Serializable()> _
Public Class ReaderLEDs
    Inherits ReaderLEDCollection

    Public CollectionName As String = "ReaderLEDs"

    Default Public Overloads Property Item(ByVal index As Integer) As ReaderLED
        Get
            ' Any exception from the base indexer becomes Nothing, so callers must test the
            ' result; the setter does not catch errors.
            Try
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(Value As ReaderLED)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overloads Function Current() As ReaderLED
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
        obj = New ALBEDEX.ReaderLED
    End Sub

End Class
