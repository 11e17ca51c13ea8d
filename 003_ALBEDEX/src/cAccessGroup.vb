' Holds one record in a private structure and exposes its fields as change-tracked properties,
' plus three child collections that are created on first read. Setters ignore unchanged values;
' otherwise they raise the inherited dirty flag, and for some fields the audit flag too.
' GetByKeyWithChildren fills the record and then each child collection from one DAC reader.
' ParamString, PrimaryKeyString and NewPrimaryKey give the base class the field values and the
' key.
Imports ALBEDEX.DACQueryFactory
<Serializable()> _
Public Class cAccessGroup
    Inherits ObjectBase
    Private msData As sAccessGroup
    ''' <summary>
    ''' These public fields skip the lazy creation done by the properties below, so read directly
    ''' they can still be Nothing.
    ''' </summary>
    Public mAccessGroupAccessLevelCollection As AccessGroupAccessLevelCollection
    Public mCardHolderCollection As CardHolderCollection
    Public mUserAccountGroupAccessGroupCollection As UserAccountGroupAccessGroupCollection
#Region "Constructors"

	Public Sub New()
		mClassName = "AccessGroup"
	End Sub

	Public Sub New(ByVal sData as sAccessGroup)
		msData = sData
		mClassName = "AccessGroup"
	End Sub

	Public Sub New(ByVal reader as System.Data.IDataReader)
	
	End Sub
#End Region

#Region "Collection Properties"
    <System.Xml.Serialization.XmlArrayItem("AccessGroupAccessLevel", GetType(cAccessGroupAccessLevel))> _
    Public Property AccessGroupAccessLevelCollection() As AccessGroupAccessLevelCollection
        Get
            ' Creating an empty collection on first read means callers such as
            ' GetByKeyWithChildren never receive Nothing, even after the setter was given Nothing.
            If mAccessGroupAccessLevelCollection Is Nothing Then
                mAccessGroupAccessLevelCollection = New AccessGroupAccessLevelCollection
            End If
            Return mAccessGroupAccessLevelCollection
        End Get
        Set(ByVal Value As AccessGroupAccessLevelCollection)
            mAccessGroupAccessLevelCollection = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlArrayItem("CardHolder", GetType(cCardHolder))> _
    Public Property CardHolderCollection() As CardHolderCollection
        Get
            If mCardHolderCollection Is Nothing Then
                mCardHolderCollection = New CardHolderCollection
            End If
            Return mCardHolderCollection
        End Get
        Set(ByVal Value As CardHolderCollection)
            mCardHolderCollection = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlArrayItem("UserAccountGroupAccessGroup", GetType(cUserAccountGroupAccessGroup))> _
    Public Property UserAccountGroupAccessGroupCollection() As UserAccountGroupAccessGroupCollection
        Get
            If mUserAccountGroupAccessGroupCollection Is Nothing Then
                mUserAccountGroupAccessGroupCollection = New UserAccountGroupAccessGroupCollection
            End If
            Return mUserAccountGroupAccessGroupCollection
        End Get
        Set(ByVal Value As UserAccountGroupAccessGroupCollection)
            mUserAccountGroupAccessGroupCollection = Value
        End Set
    End Property

#End Region


#Region "Properties"
	<System.ComponentModel.[ReadOnly](true)> _
	Public Property AccessGroupID() As String
		Get
			Return msData.AccessGroupID
		End Get
		Set(ByVal Value As String)
			'If value has not changed, do nothing.
			If msData.AccessGroupID = Value Then
				Return
			End If
			msData.AccessGroupID = Value
			' The key raises only the dirty flag, while MasterScheduleID, Description, AutoConfig
			' and USN also raise the audit flag.
			mbDirty = True
		End Set
	End Property

	<System.ComponentModel.[ReadOnly](true)> _
	Public Property MasterScheduleID() As String
		Get
			Return msData.MasterScheduleID
		End Get
		Set(ByVal Value As String)
			'If value has not changed, do nothing.
			If msData.MasterScheduleID = Value Then
				Return
			End If
			msData.MasterScheduleID = Value
			mbDirty = True
			mbAudit = True
		End Set
	End Property

	<System.ComponentModel.Category("General")> _
	<System.ComponentModel.DisplayName("Description")> _
	Public Property Description() As String
		Get
			Return msData.Description
		End Get
		Set(ByVal Value As String)
			'If value has not changed, do nothing.
			If msData.Description = Value Then
				Return
			End If
			msData.Description = Value
			mbDirty = True
			mbAudit = True
		End Set
	End Property

	<System.ComponentModel.[ReadOnly](true)> _
	Public Property AccessLevelReaderScheduleID() As String
		Get
			Return msData.AccessLevelReaderScheduleID
		End Get
		Set(ByVal Value As String)
			'If value has not changed, do nothing.
			If msData.AccessLevelReaderScheduleID = Value Then
				Return
			End If
			msData.AccessLevelReaderScheduleID = Value
			mbDirty = True
		End Set
	End Property

	<System.ComponentModel.[ReadOnly](true)> _
	Public Property AutoConfig() As Boolean
		Get
			Return msData.AutoConfig
		End Get
		Set(ByVal Value As Boolean)
			'If value has not changed, do nothing.
			If msData.AutoConfig = Value Then
				Return
			End If
			msData.AutoConfig = Value
			mbAudit = True
			mbDirty = True
		End Set
	End Property

	<System.ComponentModel.Category("Audit")> _
	<System.ComponentModel.[ReadOnly](true)> _
	<System.ComponentModel.DisplayName("Universal Serial Number")> _
	<System.ComponentModel.Description("Represents the sequential increment each time this object is saved.")> _
	Public Property USN() As Long
		Get
			Return msData.USN
		End Get
		Set(ByVal Value As Long)
			'If value has not changed, do nothing.
			If msData.USN = Value Then
				Return
			End If
			mbAudit = True
			msData.USN = Value
			mbDirty = True
		End Set
	End Property

#End Region

#Region "Methods"

    Public Overloads Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim lDA As DAC = New DAC
            ' The ID is embedded as a quoted literal with each single quote doubled, so an ID of
            ' ab'c is sent as 'ab''c'.
            If lDA.execReader("exec usp_AccessGroup_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") = True Then
                lDA.LoadSchema()
                ' The reader is moved to its first row before LoadObject fills this object.
                lDA.mdataReader.Read()
                lDA.LoadObject(Me)
                ' Each child collection is reached through its property, so it exists before
                ' loading, and all three loads use the same DAC after the parent row.
                lDA.LoadCollection(Me.AccessGroupAccessLevelCollection, New cAccessGroupAccessLevel, True)
                lDA.LoadCollection(Me.CardHolderCollection, New cCardHolder, True)
                lDA.LoadCollection(Me.UserAccountGroupAccessGroupCollection, New cUserAccountGroupAccessGroup, True)
            Else
                Return False
            End If
            lDA = Nothing
        Catch e As Exception
            Return False
        End Try
        Return True
    End Function
	Public Overrides Function ParamString() As String
		' The array order fixes the order of values in the result: MasterScheduleID comes after
		' AutoConfig, not in property order.
		Return CleanDataString(New Object() {msData.AccessGroupID, msData.Description, msData.AccessLevelReaderScheduleID, msData.AutoConfig, msData.MasterScheduleID, msData.USN})
	End Function

	Public Overrides Function PrimaryKeyString( ) as String
		' A key that was never set yields an empty string instead of raising
		' NullReferenceException.
		If AccessGroupID Is Nothing then
			Return ""
		Else
			Return AccessGroupID.ToString
		End If	
	End Function

	'Assigns a new Guid to the primary key.
	Public Overrides Sub NewPrimaryKey()
		' The new key is set through the property, so the fresh 36-character Guid string differs
		' from the old key and marks the object dirty.
		AccessGroupID = System.Guid.NewGuid.ToString
	End Sub

#End Region
End Class
