' Holds one record in a private structure (key, SPMID, level number, enabled flag, description and
' USN), plus two child collections created on first read. Setters compare against the stored value
' and set the inherited dirty flag on change, and only USN also sets the audit flag.
' GetByKeyWithChildren fills the record from the first row of a DAC reader and then loads both
' collections. ParamString, PrimaryKeyString and NewPrimaryKey give the base class the values and
' the key it works with.
Imports ALBEDEX.DACQueryFactory
<Serializable()> _
Public Class cAccessLevel
    Inherits ObjectBase
    Private msData As sAccessLevel
    ''' <summary>
    ''' These public fields skip the lazy creation in the matching properties and may be Nothing
    ''' until a property getter runs.
    ''' </summary>
    Public mAccessLevelReaderScheduleCollection As AccessLevelReaderScheduleCollection
    Public mAccessGroupAccessLevelCollection As AccessGroupAccessLevelCollection
#Region "Constructors"

	Public Sub New()
		mClassName = "AccessLevel"
	End Sub

	Public Sub New(ByVal sData as sAccessLevel)
		msData = sData
		mClassName = "AccessLevel"
	End Sub

	Public Sub New(ByVal reader as System.Data.IDataReader)
	
	End Sub
#End Region

#Region "Collection Properties"
    <System.Xml.Serialization.XmlArrayItem("AccessLevelReaderSchedule", GetType(cAccessLevelReaderSchedule))> _
    Public Property AccessLevelReaderScheduleCollection() As AccessLevelReaderScheduleCollection
        Get
            ' The getter creates an empty collection on first use, so LoadCollection and other
            ' callers always get an object to fill.
            If mAccessLevelReaderScheduleCollection Is Nothing Then
                mAccessLevelReaderScheduleCollection = New AccessLevelReaderScheduleCollection
            End If
            Return mAccessLevelReaderScheduleCollection
        End Get
        Set(ByVal Value As AccessLevelReaderScheduleCollection)
            mAccessLevelReaderScheduleCollection = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlArrayItem("AccessGroupAccessLevel", GetType(cAccessGroupAccessLevel))> _
    Public Property AccessGroupAccessLevelCollection() As AccessGroupAccessLevelCollection
        Get
            If mAccessGroupAccessLevelCollection Is Nothing Then
                mAccessGroupAccessLevelCollection = New AccessGroupAccessLevelCollection
            End If
            Return mAccessGroupAccessLevelCollection
        End Get
        Set(ByVal Value As AccessGroupAccessLevelCollection)
            mAccessGroupAccessLevelCollection = Value
        End Set
    End Property

#End Region


#Region "Properties"
	<System.ComponentModel.[ReadOnly](true)> _
	Public Property AccessLevelID() As String
		Get
			Return msData.AccessLevelID
		End Get
		Set(ByVal Value As String)
			'If value has not changed, do nothing.
			If msData.AccessLevelID = Value Then
				Return
			End If
			msData.AccessLevelID = Value
			mbDirty = True
		End Set
	End Property

	<System.ComponentModel.[ReadOnly](true)> _
	Public Property SPMID() As String
		Get
			Return msData.SPMID
		End Get
		Set(ByVal Value As String)
			'If value has not changed, do nothing.
			If msData.SPMID = Value Then
				Return
			End If
			msData.SPMID = Value
			mbDirty = True
		End Set
	End Property

	<System.ComponentModel.[ReadOnly](true)> _
	Public Property LevelNumber() As Integer
		Get
			Return msData.LevelNumber
		End Get
		Set(ByVal Value As Integer)
			'If value has not changed, do nothing.
			If msData.LevelNumber = Value Then
				Return
			End If
			msData.LevelNumber = Value
			mbDirty = True
		End Set
	End Property

	<System.ComponentModel.Category("General")> _
	<System.ComponentModel.DisplayName("Enabled") > _
	Public Property Enabled() As Boolean
		Get
			Return msData.Enabled
		End Get
		Set(ByVal Value As Boolean)
			'If value has not changed, do nothing.
			If msData.Enabled = Value Then
				Return
			End If
			msData.Enabled = Value
			' Unlike USN, a change to Enabled or Description sets only the dirty flag, not the
			' audit flag.
			mbDirty = True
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
			' The audit flag is set before the value is stored, and both flags end up True
			' whenever the USN changes.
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
            ' The key is sent as a quoted literal with single quotes doubled, and a False result
            ' from execReader returns False before any loading.
            If lDA.execReader("exec usp_AccessLevel_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") = True Then
                lDA.LoadSchema()
                lDA.mdataReader.Read()
                lDA.LoadObject(Me)
                ' Reader schedules load before access-group links, each through a property getter
                ' so the target collection exists.
                lDA.LoadCollection(Me.AccessLevelReaderScheduleCollection, New cAccessLevelReaderSchedule, True)
                lDA.LoadCollection(Me.AccessGroupAccessLevelCollection, New cAccessGroupAccessLevel, True)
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
		' Values are passed in property declaration order: key, SPMID, level number, enabled,
		' description, USN.
		Return CleanDataString(New Object() {msData.AccessLevelID, msData.SPMID, msData.LevelNumber, msData.Enabled, msData.Description, msData.USN})
	End Function

	Public Overrides Function PrimaryKeyString( ) as String
		' Returns an empty string for a key that was never set, so callers get a string in both
		' cases.
		If AccessLevelID Is Nothing then
			Return ""
		Else
			Return AccessLevelID.ToString
		End If	
	End Function

	'Assigns a new Guid to the primary key.
	Public Overrides Sub NewPrimaryKey()
		' The key is assigned through the property, which sees a different value and therefore
		' sets the dirty flag.
		AccessLevelID = System.Guid.NewGuid.ToString
	End Sub

#End Region
End Class
