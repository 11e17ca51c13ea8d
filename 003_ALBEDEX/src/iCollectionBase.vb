#Region " iCollectionBase Definition "
''' <summary>
''' bStartCurrent is Optional but ByRef, so an implementation may change a variable the caller
''' passes. AddChild and NewBaseType may likewise replace the caller's object reference.
''' </summary>
Public Interface iCollectionBase

    Function AddNew() As Integer
    Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

    'If FindByKey finds the item, we leave CurrentIndex pointing to it.
    ' Otherwise, we leave CurrenIndex pointing to the same item we started with.
    Function FindByKey(ByVal keyString As String, Optional ByRef bStartCurrent As Boolean = True) As Boolean
    'If FindByProperty finds an item, it leaves CurrenIndex pointing to that item. 
    'Otherwise it points to the same item that it started with.
    Function FindByProperty(ByVal keyName As String, ByVal keyString As String, Optional ByRef bStartCurrent As Boolean = True) As Boolean

    Sub NewBaseType(ByRef obj As Object)

End Interface
#End Region
