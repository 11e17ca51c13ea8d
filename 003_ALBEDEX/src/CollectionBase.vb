''' <summary>
''' Base of every collection of data objects: a list with a current position (mindex). Each
''' collection says how to make one of its items (NewBaseType), how to add a new one (AddNew)
''' and where a child row belongs (AddChild, which files it under Current).
''' </summary>
<Serializable()> Public MustInherit Class CollectionBase
    Inherits System.Collections.CollectionBase
    Implements iCollectionBase

    Public mindex As Integer

    Default Public Property Item(ByVal index As Integer) As Object
        Get
            Return List(index)
        End Get
        Set(ByVal value As Object)
            List(index) = value
        End Set
    End Property

    ''' <summary>Adds the object and returns the new count.</summary>
    Public Function Add(ByVal obj As Object) As Integer
        Return List.Add(obj) + 1
    End Function

    ''' <summary>The item at the current position, or Nothing past the end.</summary>
    Public Function Current() As Object
        If mindex < 0 OrElse mindex >= Count Then Return Nothing
        Return List(mindex)
    End Function

    Public Function MoveFirst() As Boolean
        mindex = 0
        Return Count > 0
    End Function

    Public Function MoveNext() As Boolean
        If mindex < Count Then mindex += 1
        Return mindex < Count
    End Function

    ''' <summary>Makes the item whose primary key matches current; otherwise the position stays.</summary>
    Public Function FindByKey(ByVal keyString As String, Optional ByRef bStartCurrent As Boolean = True) As Boolean Implements iCollectionBase.FindByKey
        Return Find(Function(item) String.Equals(CType(item, ObjectBase).PrimaryKeyString(), keyString, StringComparison.OrdinalIgnoreCase), bStartCurrent)
    End Function

    ''' <summary>Makes the item whose named property has the value (as text) current; otherwise the position stays.</summary>
    Public Function FindByProperty(ByVal keyName As String, ByVal keyString As String, Optional ByRef bStartCurrent As Boolean = True) As Boolean Implements iCollectionBase.FindByProperty
        Return Find(Function(item) String.Equals(Convert.ToString(CallByName(item, keyName, CallType.Get)), keyString, StringComparison.OrdinalIgnoreCase), bStartCurrent)
    End Function

    ''' <summary>Searches from the current item (bStartCurrent) or from the first, wrapping round once.</summary>
    Private Function Find(ByVal matches As Func(Of Object, Boolean), ByVal bStartCurrent As Boolean) As Boolean
        If Count = 0 Then Return False
        Dim start As Integer = If(bStartCurrent AndAlso mindex >= 0 AndAlso mindex < Count, mindex, 0)
        For offset As Integer = 0 To Count - 1
            Dim i As Integer = (start + offset) Mod Count
            If List(i) IsNot Nothing AndAlso matches(List(i)) Then
                mindex = i
                Return True
            End If
        Next
        Return False
    End Function

    Public MustOverride Function AddNew() As Integer Implements iCollectionBase.AddNew

    Public MustOverride Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object Implements iCollectionBase.AddChild

    Public MustOverride Sub NewBaseType(ByRef obj As Object) Implements iCollectionBase.NewBaseType

End Class
