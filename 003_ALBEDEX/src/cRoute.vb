''' <summary>
''' A route object that keeps its stored fields in a private data structure and exposes five child
''' collections, each created the first time its property is read. Setting RouteID, RouteName or
''' RouteNumber to a different value raises the inherited dirty flag. GetByKeyWithChildren runs one
''' stored procedure, copies the route row into this object, then fills the child collections one
''' after another through the same DAC instance. ParamString, PrimaryKeyString and NewPrimaryKey
''' override base members to supply the field values, the key text and a new GUID key.
''' </summary>
<Serializable()> Public Class cRoute
    Inherits ObjectBase

    ''' <summary>
    ''' Holds the persisted values; each setter compares against it before writing, so assigning an
    ''' unchanged value leaves the dirty flag as it was.
    ''' </summary>
    Private msData As sRoute
    ''' <summary>
    ''' These public fields back the collection properties and stay Nothing until the matching
    ''' getter runs, so code that reads a field directly must handle Nothing.
    ''' </summary>
    Public mMonitorPointCollection As MonitorPointCollection
    Public mRouteUserAccountGroupCollection As RouteUserAccountGroupCollection
    Public mControlPointCollection As ControlPointCollection
    Public mPanelCollection As PanelCollection
    Public mReaderCollection As ReaderCollection

    Public Sub New()

        msData = New sRoute
        Me.mClassName = "Route"

    End Sub

    ''' <summary>
    ''' Adopts the supplied data as the starting state; no setter runs, so building an object this
    ''' way does not mark it dirty.
    ''' </summary>
    Sub New(ByVal sData As sRoute)

        msData = sData
        Me.mClassName = "Route"

    End Sub

    Sub New(ByVal reader As IDataReader)

        MyBase.New()

    End Sub

    ''' <summary>
    ''' The XML serializer writes each item of this array as a MonitorPoint element of type
    ''' cMonitorPoint.
    ''' </summary>
    <Xml.Serialization.XmlArrayItem("MonitorPoint", GetType(cMonitorPoint))> Public Property MonitorPointCollection() As MonitorPointCollection
        Get
            ' Lazy creation means GetByKeyWithChildren and other callers always receive a
            ' collection. If Nothing is assigned through the setter, the next read replaces it
            ' with a new empty collection.
            If mMonitorPointCollection Is Nothing Then
                mMonitorPointCollection = New MonitorPointCollection
            End If
            Return mMonitorPointCollection
        End Get
        Set(ByVal value As MonitorPointCollection)
            mMonitorPointCollection = value
        End Set
    End Property

    <Xml.Serialization.XmlArrayItem("RouteUserAccountGroup", GetType(cRouteUserAccountGroup))> Public Property RouteUserAccountGroupCollection() As RouteUserAccountGroupCollection
        Get
            If mRouteUserAccountGroupCollection Is Nothing Then
                mRouteUserAccountGroupCollection = New RouteUserAccountGroupCollection
            End If
            Return mRouteUserAccountGroupCollection
        End Get
        Set(ByVal value As RouteUserAccountGroupCollection)
            mRouteUserAccountGroupCollection = value
        End Set
    End Property

    <Xml.Serialization.XmlArrayItem("ControlPoint", GetType(cControlPoint))> Public Property ControlPointCollection() As ControlPointCollection
        Get
            If mControlPointCollection Is Nothing Then
                mControlPointCollection = New ControlPointCollection
            End If
            Return mControlPointCollection
        End Get
        Set(ByVal value As ControlPointCollection)
            mControlPointCollection = value
        End Set
    End Property

    <Xml.Serialization.XmlArrayItem("Panel", GetType(cPanel))> Public Property PanelCollection() As PanelCollection
        Get
            If mPanelCollection Is Nothing Then
                mPanelCollection = New PanelCollection
            End If
            Return mPanelCollection
        End Get
        Set(ByVal value As PanelCollection)
            mPanelCollection = value
        End Set
    End Property

    <Xml.Serialization.XmlArrayItem("Reader", GetType(cReader))> Public Property ReaderCollection() As ReaderCollection
        Get
            If mReaderCollection Is Nothing Then
                mReaderCollection = New ReaderCollection
            End If
            Return mReaderCollection
        End Get
        Set(ByVal value As ReaderCollection)
            mReaderCollection = value
        End Set
    End Property

#Region " DB Fields "

    Public Property RouteID() As String
        Get
            RouteID = msData.RouteID
        End Get
        Set(ByVal Value As String)
            ' VB string equality treats Nothing and "" as equal. For example, assigning "" while
            ' RouteID is Nothing neither stores "" nor marks the object dirty.
            If Not (msData.RouteID = Value) Then
                msData.RouteID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property RouteName() As String
        Get
            RouteName = msData.RouteName
        End Get
        Set(ByVal Value As String)
            If Not (msData.RouteName = Value) Then
                msData.RouteName = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property RouteNumber() As Integer
        Get
            RouteNumber = msData.RouteNumber
        End Get
        Set(ByVal Value As Integer)
            ' Dirty is set only on a real change. Assigning 5 twice raises the flag once, and the
            ' second assignment changes nothing.
            If Not (msData.RouteNumber = Value) Then
                msData.RouteNumber = Value
                mbDirty = True
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns False when execReader reports failure or any step throws, and True otherwise. After
    ''' an exception, fields and collections already loaded keep their values.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean

        Try
            Dim oDac As New DAC
            With oDac
                ' Doubling each single quote keeps the ID inside the SQL string literal. For
                ' example, O'Brien is sent as 'O''Brien'.
                If Not .execReader("exec usp_Route_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                    Return False
                End If
                oDac.LoadSchema()
                ' Advances the reader onto the route row so that LoadObject copies its columns
                ' into this object.
                .mdataReader.Read()
                .LoadObject(Me)
                ' These calls share one DAC and run in this fixed sequence. Reading each property
                ' ensures the target collection exists before it is filled.
                .LoadCollection(Me.MonitorPointCollection, New cMonitorPoint, True)
                .LoadCollection(Me.RouteUserAccountGroupCollection, New cRouteUserAccountGroup, True)
                .LoadCollection(Me.ControlPointCollection, New cControlPoint, True)
                .LoadCollection(Me.PanelCollection, New cPanel, True)
                .LoadCollection(Me.ReaderCollection, New cReader, True)
            End With
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    Public Overrides Function ParamString() As String

        ' Passes the raw fields in the order ID, name, number. The collections are not part of
        ' this string.
        ParamString = CleanDataString(New Object() {msData.RouteID, msData.RouteName, msData.RouteNumber})

    End Function

    Public Overrides Function PrimaryKeyString() As String

        ' A Nothing key comes back as "", so callers get a string without having to check for
        ' Nothing.
        Return If(RouteID Is Nothing, "", RouteID.ToString)

    End Function

    Public Overrides Sub NewPrimaryKey()

        ' Goes through the property setter, so the new GUID marks the object dirty.
        RouteID = System.Guid.NewGuid.ToString

    End Sub

End Class
