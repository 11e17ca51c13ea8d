' Typed collections for user-account objects, all built on the same CollectionBase pattern. The
' typed indexer returns Nothing instead of throwing when an index or cast fails. AddNew appends a
' blank item and returns its position, and NewBaseType hands back a fresh empty item through its
' ByRef argument. AddChild routes a child object into a named sub-collection of the Current item
' and then replaces the caller's reference with a new blank child, so the next child filled goes
' into a separate instance. Names it does not recognise are ignored, and it always returns
' Nothing.
Imports System.Xml.Serialization
Imports System.Collections
Imports System.ComponentModel
Imports Microsoft.VisualBasic


#Region "Data Classes"
#End Region


#Region "User Account Local  "

''' <summary>
''' Account types, whose items each own a UserAccountCollection that AddChild fills.
''' </summary>
<Serializable()> Public Class UserAccountTypeCollection
    Inherits CollectionBase
    Public CollectionName As String = "UserAccountTypeCollection"
    Default Public Property Item(ByVal index As Integer) As cUserAccountType
        Get
            Try
                ' Any failure, whether an out-of-range index or an item of another type, is caught
                ' and yields Nothing; the setter below has no such guard.
                Return CType(MyBase.List(index), cUserAccountType)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cUserAccountType)
            MyBase.List(index) = value
        End Set
    End Property
    Public Overrides Function AddNew() As Integer
        Dim obj As New cUserAccountType
        ' Returns Add's result minus one; for example, if Add returns 3, the caller receives 2.
        Return Add(obj) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' ByRef lets the caller's variable point at a new empty cUserAccountType without any
        ' assignment on the caller's side.
        obj = New cUserAccountType
    End Sub
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "UserAccountCollection"
                ' The child goes into the current item's sub-collection, then objChild is replaced
                ' with a new cUserAccount, so the object just added is not reused for the next
                ' row.
                Current.UserAccountCollection.Add(objChild)
                objChild = New cUserAccount
            Case Else

        End Select
        Return Nothing
    End Function

End Class

<Serializable()> Public Class UserAccountTypeMenuItemCollection
    Inherits CollectionBase
    Public CollectionName As String = "UserAccountTypeMenuItemCollection"
    Default Public Property Item(ByVal index As Integer) As cUserAccountTypeMenuItem
        Get
            Try
                Return CType(MyBase.List(index), cUserAccountTypeMenuItem)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cUserAccountTypeMenuItem)
            MyBase.List(index) = value
        End Set
    End Property
    Public Overrides Function AddNew() As Integer
        Dim obj As New cUserAccountTypeMenuItem
        Return Add(obj) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cUserAccountTypeMenuItem
    End Sub
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' No child collection names are routed here, so every call leaves objChild untouched and
        ' returns Nothing.
        Select Case childCollectionName
            Case Else
        End Select
        Return Nothing
    End Function

End Class

<Serializable()> Public Class UserSessionCollection
    Inherits CollectionBase
    Public CollectionName As String = "UserSessionCollection"
    Default Public Property Item(ByVal index As Integer) As cUserSession
        Get
            Try
                Return CType(MyBase.List(index), cUserSession)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cUserSession)
            MyBase.List(index) = value
        End Set
    End Property
    Public Overrides Function AddNew() As Integer
        Dim obj As New cUserSession
        Return Add(obj) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cUserSession
    End Sub
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' As with menu items, sessions have no routed child collections.
        Select Case childCollectionName
            Case Else

        End Select
        Return Nothing
    End Function

End Class

<Serializable()> Public Class UserGroupCollection
    Inherits CollectionBase
    Public CollectionName As String = "UserGroupCollection"
    Default Public Property Item(ByVal index As Integer) As cUserGroup
        Get
            Try
                Return CType(MyBase.List(index), cUserGroup)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cUserGroup)
            MyBase.List(index) = value
        End Set
    End Property
    Public Overrides Function AddNew() As Integer
        Dim obj As New cUserGroup
        Return Add(obj) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cUserGroup
    End Sub
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            ' CardHolderCollection is the only child name handled; the child is added to the
            ' current group and the caller's reference is replaced with a new cCardHolder.
            Case "CardHolderCollection"
                Current.CardHolderCollection.Add(objChild)
                objChild = New cCardHolder
            Case Else

        End Select
        Return Nothing
    End Function

End Class
#End Region
