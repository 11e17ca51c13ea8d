' Holds one user account group record (its ID, group name and permission text) plus five child
' collections that are filled from the same database reader when the group is loaded by key. The
' scalar setters write into a private data structure and set the inherited dirty flag only when
' the value really changes. Each collection getter creates an empty collection the first time it
' is read, so the properties never return Nothing. GetByKeyWithChildren runs one stored procedure,
' loads the group's own fields from the first row and then fills each child collection in turn.
' ParamString, PrimaryKeyString and NewPrimaryKey connect the stored values and a GUID key to the
' base class.
Imports System
Imports System.Data
Imports System.Data.OleDb


<Serializable()> _
Public Class cUserAccountGroup
    Inherits ObjectBase

    ''' <summary>
    ''' Backing store for every scalar property and for ParamString. The constructor that takes a
    ''' structure adopts the given value as it is and does not mark the object dirty.
    ''' </summary>
    Private msData As sUserAccountGroup
    
    ''' <summary>
    ''' These public fields stay Nothing until a getter or a load touches them. Reading a field
    ''' directly can therefore give Nothing, while reading the matching property never does.
    ''' </summary>
    Public mRouteUserAccountGroupCollection As RouteUserAccountGroupCollection
    Public mUserAccountCollection As UserAccountCollection
    Public mUserAccountGroupGatewayCollection As UserAccountGroupGatewayCollection
    Public mUserAccountGroupSPMCollection As UserAccountGroupSPMCollection
    Public mUserAccountGroupAccessGroupCollection As UserAccountGroupAccessGroupCollection

    Public Sub New()
        msData = New sUserAccountGroup
        mClassName = "UserAccountGroup"
    End Sub

    Public Sub New(ByVal sData As sUserAccountGroup)
        msData = sData
        mClassName = "UserAccountGroup"
    End Sub

    Public Sub New(ByVal reader As IDataReader)

    End Sub

    ''' <summary>
    ''' The attribute makes XmlSerializer write each item as a RouteUserAccountGroup element of type
    ''' cRouteUserAccountGroup; the other four collections follow the same pattern with their own
    ''' element names.
    ''' </summary>
    <Xml.Serialization.XmlArrayItem("RouteUserAccountGroup", GetType(cRouteUserAccountGroup))> _
    Public Property RouteUserAccountGroupCollection() As RouteUserAccountGroupCollection
        Get
            ' The first read creates an empty collection, so assigning Nothing through the setter
            ' lasts only until the next read.
            If mRouteUserAccountGroupCollection Is Nothing Then
                mRouteUserAccountGroupCollection = New RouteUserAccountGroupCollection
            End If
            Return mRouteUserAccountGroupCollection
        End Get
        Set (ByVal Value As RouteUserAccountGroupCollection)
            mRouteUserAccountGroupCollection = Value
        End Set
    End Property
    <Xml.Serialization.XmlArrayItem("UserAccount", GetType(cUserAccount))> _
    Public Property UserAccountCollection() As UserAccountCollection
        Get
            If mUserAccountCollection Is Nothing Then
                mUserAccountCollection = New UserAccountCollection
            End If
            Return mUserAccountCollection
        End Get
        Set (ByVal Value As UserAccountCollection)
            mUserAccountCollection = Value
        End Set
    End Property
    <Xml.Serialization.XmlArrayItem("UserAccountGroupGateway", GetType(cUserAccountGroupGateway))> _
    Public Property UserAccountGroupGatewayCollection() As UserAccountGroupGatewayCollection
        Get
            If mUserAccountGroupGatewayCollection Is Nothing Then
                mUserAccountGroupGatewayCollection = New UserAccountGroupGatewayCollection
            End If
            Return mUserAccountGroupGatewayCollection
        End Get
        Set (ByVal Value As UserAccountGroupGatewayCollection)
            mUserAccountGroupGatewayCollection = Value
        End Set
    End Property
    <Xml.Serialization.XmlArrayItem("UserAccountGroupSPM", GetType(cUserAccountGroupSPM))> _
    Public Property UserAccountGroupSPMCollection() As UserAccountGroupSPMCollection
        Get
            If mUserAccountGroupSPMCollection Is Nothing Then
                mUserAccountGroupSPMCollection = New UserAccountGroupSPMCollection
            End If
            Return mUserAccountGroupSPMCollection
        End Get
        Set (ByVal Value As UserAccountGroupSPMCollection)
            mUserAccountGroupSPMCollection = Value
        End Set
    End Property
    <Xml.Serialization.XmlArrayItem("UserAccountGroupAccessGroup", GetType(cUserAccountGroupAccessGroup))> _
    Public Property UserAccountGroupAccessGroupCollection() As UserAccountGroupAccessGroupCollection
        Get
            If mUserAccountGroupAccessGroupCollection Is Nothing Then
                mUserAccountGroupAccessGroupCollection = New UserAccountGroupAccessGroupCollection
            End If
            Return mUserAccountGroupAccessGroupCollection
        End Get
        Set (ByVal Value As UserAccountGroupAccessGroupCollection)
            mUserAccountGroupAccessGroupCollection = Value
        End Set
    End Property

    Public Property UserAccountGroupID() As String
        Get
            Return msData.UserAccountGroupID
        End Get
        Set
            ' VB string comparison treats Nothing and an empty string as equal. Assigning "" over
            ' a Nothing ID therefore stores nothing and leaves the object clean, while any real
            ' change of text sets the dirty flag.
            If msData.UserAccountGroupID <> Value Then
                msData.UserAccountGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property GroupName() As String
        Get
            Return msData.GroupName
        End Get
        Set
            If msData.GroupName <> Value Then
                msData.GroupName = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property GroupPermission() As String
        Get
            Return msData.GroupPermission
        End Get
        Set
            If msData.GroupPermission <> Value Then
                msData.GroupPermission = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads this group and all five child collections for the given key. It returns False when
    ''' execReader reports failure or when anything throws, and True otherwise.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDac As New DAC
            ' The key is placed inside a quoted literal with each single quote doubled, so an ID
            ' of a'b is sent as 'a''b'.
            If (Not oDac.execReader("exec usp_UserAccountGroup_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                Return False
            Else
                oDac.LoadSchema()
                ' An IDataReader starts before its first row, so this Read is what brings the
                ' group's row under the reader before LoadObject is called.
                oDac.mdataReader.Read()
                oDac.LoadObject(Me)

                ' Each child collection is filled through its property, which creates the
                ' collection first if it is still Nothing. Each call is given a new empty item of
                ' the child type.
                oDac.LoadCollection(Me.RouteUserAccountGroupCollection, New cRouteUserAccountGroup, True)
                oDac.LoadCollection(Me.UserAccountCollection, New cUserAccount, True)
                oDac.LoadCollection(Me.UserAccountGroupGatewayCollection, New cUserAccountGroupGateway, True)
                oDac.LoadCollection(Me.UserAccountGroupSPMCollection, New cUserAccountGroupSPM, True)
                oDac.LoadCollection(Me.UserAccountGroupAccessGroupCollection, New cUserAccountGroupAccessGroup, True)

            End If

            oDac = Nothing
        Catch ex As Exception
            ' Any exception from the access layer or from the loaders is absorbed here and
            ' reported only as False.
            Return False
        End Try

        Return True
    End Function
    
    ''' <summary>
    ''' Reads the backing structure directly, not through the properties, in the order ID, name,
    ''' permission, and leaves the string building to the inherited CleanDataString.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Return CleanDataString(New Object() { _
            msData.UserAccountGroupID, _
            msData.GroupName, _
            msData.GroupPermission _
            })
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' An unset key comes back as an empty string rather than Nothing; a set key is returned
        ' with the same text.
        If UserAccountGroupID Is Nothing Then
            Return ""
        Else
            Return UserAccountGroupID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' The assignment goes through the property setter, so replacing the key with a fresh GUID
        ' string also marks the object dirty.
        UserAccountGroupID = Guid.NewGuid.ToString
    End Sub

End Class
