''' <summary>
''' Typed collection of AppServerOption items over AppServerOptionCollection. The indexer and
''' Current cast base entries to AppServerOption, and NewBaseType makes the base class build an
''' AppServerOption when it needs a new item.
''' </summary>
<Serializable()> _
Public Class AppServerOptions
    Inherits AppServerOptionCollection

    Public CollectionName As String = "AppServerOptions"


    Default Public Shadows Property Item(ByVal index As Integer) As AppServerOption
        Get
            Try
                ' Any exception from the base lookup or the cast yields Nothing instead of
                ' propagating.
                Return DirectCast(MyBase.Item(index), AppServerOption)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As AppServerOption)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overloads Function Current() As AppServerOption

        ' When the cursor has run one past the last item, it rewinds with MoveFirst and returns
        ' Nothing if that fails.
        If mindex = Count Then
            If MoveFirst() = False Then Return Nothing
        End If

        Return Me.Item(mindex)
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    Public Overloads Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New AppServerOption
    End Sub

End Class
