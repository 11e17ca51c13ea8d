' Declares the route types and a helper that holds a gateway ID. Routes is a typed collection with
' the same guarded indexer, rewind-on-end Current and NewBaseType factory as the roll-call
' collections. Its AddChild sorts child objects into five child collections of the route under the
' cursor.
#Region " Imports "

Imports ZenreRix

#End Region

Public Class RouteHelper
	Inherits ObjectBase

#Region " Client Code "

       Private _gatewayID As String

       Public Property GatewayID() As String
           Get
               Return _gatewayID
           End Get
           Set(ByVal value As String)
               _gatewayID = value
           End Set
       End Property

       Public Function GetGatewayID(ByVal obj As Object) As String

           Dim pDac As New DAC

           Return ""
       End Function

       Public Overrides Sub NewPrimaryKey()

       End Sub

       Public Overrides Function ParamString() As String
           Return ""
       End Function

       Public Overrides Function PrimaryKeyString() As String
           Return ""
       End Function

#End Region

   End Class

   <Serializable()> _
   Public Class Route
       Inherits cRoute

#Region " Client Code "

#End Region

   End Class

   <Serializable()> _
   Public Class Routes
       Inherits RouteCollection

#Region " Base Code "

       Public CollectionName As String = "Routes"

       ''' <summary>
       ''' Returns Nothing for an out-of-range index or a foreign element type instead of throwing.
       ''' </summary>
       Default Public Shadows Property Item(ByVal index As Int32) As Route
           Get
               Try
                   Return DirectCast(List(index), Route)
               Catch
                   Return Nothing
               End Try
           End Get
           Set(ByVal Value As Route)
               List(index) = Value
           End Set
       End Property

       Public Overloads Function Current() As Route
           ' mindex equal to Count means the cursor has run past the last route, so a rewind is
           ' tried.
           If mindex = Count Then 'They have called current from an Eof condition.
               If MoveFirst() = False Then 'So we return to the first record.  If not success, return Nothing
                   Return Nothing
               End If
           End If

           Return Me(mindex) 'Return record based upon the index.
       End Function

       ''' <summary>
       ''' Adds the child to the matching collection of the current route. It then points the
       ''' caller's ByRef reference at a fresh object of the same type, so the next row fills a new
       ''' object. Names that match no case add nothing, and the function returns Nothing.
       ''' </summary>
       Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

           Select Case childCollectionName
               Case "MonitorPointCollection"
                   ' Throws a NullReferenceException if Current yields Nothing after a failed
                   ' rewind.
                   Current.MonitorPointCollection.Add(objChild)
                   objChild = New MonitorPoint()
               Case "PanelCollection"
                   Current.PanelCollection.Add(objChild)
                   objChild = New Panel()
               Case "ReaderCollection"
                   Current.ReaderCollection.Add(objChild)
                   objChild = New Reader()
               Case "RouteUserAccountGroupCollection"
                   Current.RouteUserAccountGroupCollection.Add(objChild)
                   objChild = New RouteUserAccountGroup()
               Case "ControlPointCollection"
                   Current.ControlPointCollection.Add(objChild)
                   objChild = New ControlPoint()
           End Select
       End Function

       Public Overrides Function AddNew() As Integer

       End Function

       ''' <summary>
       ''' Gives base code a blank Route through the ByRef argument.
       ''' </summary>
       Public Overrides Sub NewBaseType(ByRef obj As Object)
           obj = New Route
       End Sub

#End Region

   End Class

   <Serializable()> _
   Public Class RouteUserAccountGroup
       Inherits cRouteUserAccountGroup

#Region " Client Code "

#End Region

   End Class
