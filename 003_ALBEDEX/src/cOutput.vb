Imports System.Xml.Serialization
Imports System.Collections
Imports Microsoft.VisualBasic
Imports TrxLogger

#Region "Data Classes"

''' <summary>
''' Cameras have no child collections, so AddChild ignores every name and always returns
''' Nothing.
''' </summary>
<Serializable()> Public Class VideoCameraCollection
    Inherits CollectionBase
    ''' <summary>
    ''' The default is the class's own name, which is also the label VideoSourceCollection.AddChild
    ''' matches when it adds a camera to a source.
    ''' </summary>
    Public CollectionName As String = "VideoCameraCollection"
    ''' <summary>
    ''' Because the getter catches everything, a caller cannot tell an index past the end from a
    ''' slot that really holds Nothing, so every read needs a Nothing check.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As cVideoCamera
        Get
            ' Same guard as the other collections: a bad index or a foreign item gives
            ' Nothing, while the setter still throws.
            Try
                Return CType(MyBase.List(index), cVideoCamera)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cVideoCamera)
            MyBase.List(index) = value
        End Set
    End Property
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case Else
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Index of the new blank camera, following the same Add(...) - 1 rule as the other
    ''' collections.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim obj As New cVideoCamera
        Return Add(obj) - 1
    End Function
    ''' <summary>
    ''' Since obj is ByRef, the caller's variable is rebound to a new blank camera; the list is not
    ''' touched and the object the variable held before is no longer reached through it.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cVideoCamera
    End Sub
End Class
''' <summary>
''' Composites have no child collections. AddChild ignores every name, and objChild is never
''' replaced.
''' </summary>
<Serializable()> Public Class VideoCompositeCollection
    Inherits CollectionBase
    Public CollectionName As String = "VideoCompositeCollection"
    Default Public Property Item(ByVal index As Integer) As cVideoComposite
        Get
            Try
                Return CType(MyBase.List(index), cVideoComposite)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cVideoComposite)
            MyBase.List(index) = value
        End Set
    End Property
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case Else
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' If Add returns the new count, adding to a collection of two composites gives 3, and this
    ''' returns 2, the zero-based position of the new composite.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim obj As New cVideoComposite
        Return Add(obj) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cVideoComposite
    End Sub
End Class
''' <summary>
''' Control points have no children of their own; they are stored one level down, through
''' VideoSourceCollection.AddChild under the label "VideoControlPointCollection".
''' </summary>
<Serializable()> Public Class VideoControlPointCollection
    Inherits CollectionBase
    Public CollectionName As String = "VideoControlPointCollection"
    Default Public Property Item(ByVal index As Integer) As cVideoControlPoint
        Get
            Try
                Return CType(MyBase.List(index), cVideoControlPoint)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cVideoControlPoint)
            MyBase.List(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Any label reaches the empty Case Else, so nothing is stored, objChild keeps its object and
    ''' Nothing is returned.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case Else
        End Select
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
        Dim obj As New cVideoControlPoint
        Return Add(obj) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cVideoControlPoint
    End Sub
End Class
''' <summary>
''' Gateway collection. Each gateway can carry camera links through
''' VideoGatewayVideoCameraCollection.
''' </summary>
<Serializable()> Public Class VideoGatewayCollection
    Inherits CollectionBase
    Public CollectionName As String = "VideoGatewayCollection"
    Default Public Property Item(ByVal index As Integer) As cVideoGateway
        Get
            Try
                Return CType(MyBase.List(index), cVideoGateway)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cVideoGateway)
            MyBase.List(index) = value
        End Set
    End Property
    ''' <summary>
    ''' Only "VideoGatewayVideoCameraCollection" is handled; the link goes into the link collection
    ''' of Current, the gateway the base class points at, so if Current is Nothing this call throws.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "VideoGatewayVideoCameraCollection"
                ' The link is added to the current gateway. objChild is then replaced with a
                ' fresh link object for the next child.
                Current.VideoGatewayVideoCameraCollection.Add(objChild)
                ' The swap matters because the stored link is the same object the caller holds;
                ' without it, filling in the next link would overwrite the one already in the
                ' collection.
                objChild = New cVideoGatewayVideoCamera
            Case Else
        End Select
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
        Dim obj As New cVideoGateway
        Return Add(obj) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cVideoGateway
    End Sub
End Class
''' <summary>
''' Monitor points, like control points, gain items only through VideoSourceCollection.AddChild
''' under the label "VideoMonitorPointCollection".
''' </summary>
<Serializable()> Public Class VideoMonitorPointCollection
    Inherits CollectionBase
    Public CollectionName As String = "VideoMonitorPointCollection"
    Default Public Property Item(ByVal index As Integer) As cVideoMonitorPoint
        Get
            Try
                Return CType(MyBase.List(index), cVideoMonitorPoint)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cVideoMonitorPoint)
            MyBase.List(index) = value
        End Set
    End Property
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case Else
        End Select
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
        Dim obj As New cVideoMonitorPoint
        Return Add(obj) - 1
    End Function
    ''' <summary>
    ''' Only the caller's reference is reset to a blank monitor point; the list keeps what it had.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cVideoMonitorPoint
    End Sub
End Class
''' <summary>
''' Video sources are the only collection in this file with three kinds of child.
''' </summary>
<Serializable()> Public Class VideoSourceCollection
    Inherits CollectionBase
    ''' <summary>
    ''' No AddChild case in these collections uses "VideoSourceCollection", so sources are never
    ''' added as children of another item here.
    ''' </summary>
    Public CollectionName As String = "VideoSourceCollection"
    Default Public Property Item(ByVal index As Integer) As cVideoSource
        Get
            Try
                Return CType(MyBase.List(index), cVideoSource)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cVideoSource)
            MyBase.List(index) = value
        End Set
    End Property
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' Labels must match the child collection names exactly. Any other name leaves objChild
        ' unchanged, so the caller keeps filling the same object.
        Select Case childCollectionName
            ' Each branch writes into the matching collection of Current, the source being built,
            ' and then gives objChild a new object of that kind. Three calls with
            ' "VideoCameraCollection" therefore store three distinct cameras rather than one
            ' camera three times.
            Case "VideoCameraCollection"
                Current.VideoCameraCollection.Add(objChild)
                objChild = New cVideoCamera
            Case "VideoMonitorPointCollection"
                Current.VideoMonitorPointCollection.Add(objChild)
                objChild = New cVideoMonitorPoint
            Case "VideoControlPointCollection"
                Current.VideoControlPointCollection.Add(objChild)
                objChild = New cVideoControlPoint
            Case Else
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' The new source starts with empty child collections; they are filled only through AddChild,
    ''' which writes into Current, so children reach this source only while Current points at it.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Dim obj As New cVideoSource
        Return Add(obj) - 1
    End Function
    ''' <summary>
    ''' Unlike AddChild, this does not add anything; it only hands the caller a blank cVideoSource
    ''' to fill in.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cVideoSource
    End Sub
End Class
#End Region
