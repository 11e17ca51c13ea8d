' Wraps the base collection as a typed list of RouteUserAccountGroup objects. Indexed reads cast
' each stored object back to that type, Current reads through the cursor kept in mindex, and
' NewBaseType hands out fresh instances of the element type.
Option Strict On
Option Explicit On 


Imports System
Imports Microsoft.VisualBasic

<Serializable()> _
Public Class RouteUserAccountGroups
	Inherits RouteUserAccountGroupCollection
    Public CollectionName As String = "RouteUserAccountGroups"
    Default Public Property Item(ByVal index As Integer) As RouteUserAccountGroup
        Get
            ' Any failure in reading or casting, such as an out-of-range index or an element of
            ' another type, returns Nothing instead of throwing.
            Try
                Return DirectCast(MyBase.Item(index), RouteUserAccountGroup)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
           Set (ByVal Value As RouteUserAccountGroup)
			MyBase.Item(Index) = Value
           End Set
       End Property

       Public Function Current() As RouteUserAccountGroup
           If mindex = Me.Count AndAlso Not MoveFirst() Then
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
           obj = New RouteUserAccountGroup()
       End Sub
   End Class
