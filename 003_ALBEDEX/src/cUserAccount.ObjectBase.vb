' Represents one user account held in a private sUserAccount value, plus five child collections of
' related group, gateway, session and access-group records. Scalar setters write through to that
' value and set the inherited mbDirty flag only when the value changes. The collection properties
' create an empty collection the first time they are read. GetByKeyWithChildren runs one stored
' procedure, loads the account row, and then fills each child collection through DAC in turn; the
' overrides give ObjectBase the parameter string, the key string and a new GUID key.
Imports System.Data.SqlClient
Imports ALBEDEX.ExceptionHandler
Imports ALBEDEX.CompanyLogic
Imports System.Xml.Serialization

<Serializable()> Public Class cUserAccount
    Inherits ObjectBase

    ''' <summary>
    ''' These fields are Public, so code that reads them directly can still see Nothing. Only the
    ''' matching properties below guarantee a collection.
    ''' </summary>
    Public mRouteUserAccountGroupCollection As RouteUserAccountGroupCollection
    Public mUserAccountGroupGatewayCollection As UserAccountGroupGatewayCollection
    Public mUserSessionCollection As UserSessionCollection
    Public mUserAccountGroupSPMCollection As UserAccountGroupSPMCollection
    Public mUserAccountGroupAccessGroupCollection As UserAccountGroupAccessGroupCollection
    ' Constructors

    Public Sub New()
        MyBase.New()
        Me.mClassName = "UserAccount"
    End Sub

    Public Sub New(ByVal sData As sUserAccount)
        MyBase.New()
        ' Runs after the field initializer for msData, so the supplied account data replaces the
        ' empty default. The collections stay Nothing until they are first read.
        msData = sData
        Me.mClassName = "UserAccount"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
    End Sub
    Private msData As New sUserAccount

    ''' <summary>
    ''' XmlArrayItem makes XmlSerializer write each item of this collection as a
    ''' RouteUserAccountGroup element of type cRouteUserAccountGroup.
    ''' </summary>
    <XmlArrayItem("RouteUserAccountGroup", GetType(cRouteUserAccountGroup))> Public Property RouteUserAccountGroupCollection() As RouteUserAccountGroupCollection
        Get
            ' Lazy creation means the getter never returns Nothing. Assigning Nothing through the
            ' setter only causes a fresh empty collection to be created on the next read.
            If mRouteUserAccountGroupCollection Is Nothing Then mRouteUserAccountGroupCollection = New RouteUserAccountGroupCollection
            Return mRouteUserAccountGroupCollection
        End Get
        Set(ByVal value As RouteUserAccountGroupCollection)
            mRouteUserAccountGroupCollection = value
        End Set
    End Property

    <XmlArrayItem("UserAccountGroupGateway", GetType(cUserAccountGroupGateway))> Public Property UserAccountGroupGatewayCollection() As UserAccountGroupGatewayCollection
        Get
            If mUserAccountGroupGatewayCollection Is Nothing Then mUserAccountGroupGatewayCollection = New UserAccountGroupGatewayCollection
            Return mUserAccountGroupGatewayCollection
        End Get
        Set(ByVal value As UserAccountGroupGatewayCollection)
            mUserAccountGroupGatewayCollection = value
        End Set
    End Property

    <XmlArrayItem("UserSession", GetType(cUserSession))> Public Property UserSessionCollection() As UserSessionCollection
        Get
            If mUserSessionCollection Is Nothing Then mUserSessionCollection = New UserSessionCollection
            Return mUserSessionCollection
        End Get
        Set(ByVal value As UserSessionCollection)
            mUserSessionCollection = value
        End Set
    End Property

    <XmlArrayItem("UserAccountGroupSPM", GetType(cUserAccountGroupSPM))> Public Property UserAccountGroupSPMCollection() As UserAccountGroupSPMCollection
        Get
            If mUserAccountGroupSPMCollection Is Nothing Then mUserAccountGroupSPMCollection = New UserAccountGroupSPMCollection
            Return mUserAccountGroupSPMCollection
        End Get
        Set(ByVal value As UserAccountGroupSPMCollection)
            mUserAccountGroupSPMCollection = value
        End Set
    End Property

    <XmlArrayItem("UserAccountGroupAccessGroup", GetType(cUserAccountGroupAccessGroup))> Public Property UserAccountGroupAccessGroupCollection() As UserAccountGroupAccessGroupCollection
        Get
            If mUserAccountGroupAccessGroupCollection Is Nothing Then mUserAccountGroupAccessGroupCollection = New UserAccountGroupAccessGroupCollection
            Return mUserAccountGroupAccessGroupCollection
        End Get
        Set(ByVal value As UserAccountGroupAccessGroupCollection)
            mUserAccountGroupAccessGroupCollection = value
        End Set
    End Property

    Public Property UserAccountID As String
        Get
            Return msData.UserAccountID
        End Get
        Set(value As String)
            If (msData.UserAccountID <> value) Then
                msData.UserAccountID = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property UserAccountGroupID As String
        Get
            Return msData.UserAccountGroupID
        End Get
        Set(value As String)
            If (msData.UserAccountGroupID <> value) Then
                msData.UserAccountGroupID = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property UserAccountType As String
        Get
            Return msData.UserAccountType
        End Get
        Set(value As String)
            If (msData.UserAccountType <> value) Then
                msData.UserAccountType = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property UserName As String
        Get
            Return msData.UserName
        End Get
        Set(value As String)
            If (msData.UserName <> value) Then
                msData.UserName = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property Password As String
        Get
            Return msData.Password
        End Get
        Set(value As String)
            If (msData.Password <> value) Then
                msData.Password = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property LicenseKey As String
        Get
            Return msData.LicenseKey
        End Get
        Set(value As String)
            If (msData.LicenseKey <> value) Then
                msData.LicenseKey = value
                Me.mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' DateTime comparison is exact to the tick, so reassigning the same instant leaves mbDirty
    ''' unchanged.
    ''' </summary>
    Public Property LastPasswordChange As DateTime
        Get
            Return msData.LastPasswordChange
        End Get
        Set(value As DateTime)
            If (msData.LastPasswordChange <> value) Then
                msData.LastPasswordChange = value
                Me.mbDirty = True
            End If
        End Set
    End Property


    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
    '' Data Access Methods
    ''
    '' GetByKeyWithChildren
    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=

    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim obj As New DAC
            With obj
                ' Embedded single quotes are doubled, so ab'c is sent as 'ab''c', and a Nothing ID
                ' becomes ''.
                If .execReader("exec usp_UserAccount_GetByKey_WithChildren '" & If(sID, "").Replace("'", "''") & "'", "", "", "", "", "") Then

                    ' LoadSchema comes first, and Read moves to the first row before this object
                    ' is passed to LoadObject.
                    .LoadSchema()
                    .mdataReader.Read()
                    .LoadObject(Me)

                    ' Each call goes through the property rather than the field, so the collection
                    ' is created if it is still Nothing before LoadCollection receives it. The
                    ' instance passed alongside is a fresh item of the matching type. The five
                    ' calls run in a fixed order, after the parent row is loaded.
                    .LoadCollection(Me.RouteUserAccountGroupCollection, New cRouteUserAccountGroup, True)
                    .LoadCollection(Me.UserAccountGroupGatewayCollection, New cUserAccountGroupGateway, True)
                    .LoadCollection(Me.UserSessionCollection, New cUserSession, True)
                    .LoadCollection(Me.UserAccountGroupSPMCollection, New cUserAccountGroupSPM, True)
                    .LoadCollection(Me.UserAccountGroupAccessGroupCollection, New cUserAccountGroupAccessGroup, True)

                Else
                    ' A False from execReader skips all loading, so the account and its
                    ' collections keep whatever they held before.
                    Return False
                End If
            End With

        Catch ex As Exception
            ' Any exception is logged and returns False, the same result as a failed execReader.
            GalribexLog.Error("cUserAccount.GetByKeyWithChildren(" & sID & "): " & ex.ToString)
            Return False
        End Try
        ' Reached only when execReader succeeded and no step raised an exception.
        Return True
    End Function


    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
    '' Utility Methods
    ''
    '' ParamString()
    '' PrimaryKeyString()
    '' NewPrimaryKey()
    '' =-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=


    Public Overrides Function ParamString() As String
        ' Only the six string fields go to CleanDataString, in declaration order.
        ' LastPasswordChange and the five collections are not part of this string.
        Return Me.CleanDataString(Me.UserAccountID, Me.UserAccountGroupID, Me.UserAccountType, Me.UserName, Me.Password, Me.LicenseKey)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Returns "" for an unset key rather than throwing.
        Return If(Me.UserAccountID Is Nothing, "", Me.UserAccountID.ToString)
    End Function


    Public Overrides Sub NewPrimaryKey()
        ' Assigns through the setter, so the new GUID text also marks the account dirty.
        Me.UserAccountID = Guid.NewGuid().ToString
    End Sub


End Class
