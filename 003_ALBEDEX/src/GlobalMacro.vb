' Serializable global macro type plus a typed collection. AddChild places GlobalMacroItem children
' under the macro that Current returns.
Imports System.Data.SqlClient
<Serializable()> Public Class GlobalMacro
    Inherits cGlobalMacro

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class GlobalMacros
    Inherits GlobalMacroCollection

    ''' <summary>
    ''' Unlike most collections here, the stored name is GlobalMacroCollection rather than the
    ''' plural class name.
    ''' </summary>
    Public CollectionName As String = "GlobalMacroCollection"
    Default Public Property Item(ByVal index As Integer) As GlobalMacro
        Get
            Try
                Return CType(MyBase.Item(index), GlobalMacro)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As GlobalMacro)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Current() As GlobalMacro
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            ' The matched name is the field-style mGlobalMacroItemCollection. After the add, the
            ' caller's ByRef variable holds a new GlobalMacroItem, and other names are ignored.
            Case "mGlobalMacroItemCollection"
                Current.mGlobalMacroItemCollection.Add(objChild)
                objChild = New GlobalMacroItem
        End Select

        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New GlobalMacro
    End Sub

End Class
