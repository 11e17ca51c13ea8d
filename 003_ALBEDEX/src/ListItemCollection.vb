' Stores ASP.NET ListItem objects in an ArrayList and reads and writes them through a typed
' indexer. Items are built from text and optional value pairs and can be copied out as a typed
' array.
Option Strict On
Public Class ListItemCollection
    Inherits ArrayList
    Public Sub New()
        MyBase.New()
    End Sub
    Default Public Shadows Property Item(ByVal index As Integer) As System.Web.UI.WebControls.ListItem
        Get
            ' Throws InvalidCastException if a non-ListItem was stored through an ArrayList
            ' reference.
            Return CType(MyBase.Item(index), System.Web.UI.WebControls.ListItem)
        End Get
        Set(ByVal Value As System.Web.UI.WebControls.ListItem)
            MyBase.Item(index) = Value
        End Set

    End Property
    Public Sub Add(ByVal Text As String, Optional ByVal Value As String = Nothing)
        Dim li As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem
        li.Text = Text
        li.Value = Value

        MyBase.Add(li)

    End Sub
    Public Function GetListItemArray() As System.Web.UI.WebControls.ListItem()
        ' With Count 0 the bound is -1, which gives an empty array rather than Nothing.
        Dim arrListItems(Count - 1) As System.Web.UI.WebControls.ListItem
        For i As Integer = 0 To Count - 1

            arrListItems(i) = Me.Item(i)
        Next

        Return arrListItems
    End Function
    Public Sub AddStringArray(ByVal arrOptions() As String)
        For x As Integer = 0 To arrOptions.GetUpperBound(0)
            ' Value stays Nothing, so ListItem.Value reports the same string as Text.
            Add(arrOptions(x))
        Next
    End Sub
End Class
