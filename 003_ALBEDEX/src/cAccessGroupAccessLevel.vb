' Holds one record in a private structure with its own key, AccessGroupID, AccessLevelID and a USN
' as change-tracked properties, plus an untracked SkipAutoDownload flag. Setters skip unchanged
' values and otherwise mark the object dirty, and only the USN setter also marks it for audit.
' GetByKeyWithChildren loads the record alone through a DAC reader. The remaining methods give the
' base class the field values and the key.
Imports ALBEDEX.DACQueryFactory
<Serializable()> _
Public Class cAccessGroupAccessLevel
    Inherits ObjectBase
    Private msData As sAccessGroupAccessLevel
    ''' <summary>
    ''' This flag is kept outside msData, so it is not part of ParamString, and setting it leaves
    ''' the dirty and audit flags unchanged.
    ''' </summary>
    Private mbSkipAutoDownload As Boolean
#Region "Constructors"

	Public Sub New()
		mClassName = "AccessGroupAccessLevel"
	End Sub

	Public Sub New(ByVal sData as sAccessGroupAccessLevel)
		msData = sData
		mClassName = "AccessGroupAccessLevel"
	End Sub

	Public Sub New(ByVal reader as System.Data.IDataReader)
	
	End Sub
#End Region

#Region "Parent Properties"
	
#End Region

#Region "Collection Properties"

#End Region


#Region "Properties"
	<System.ComponentModel.[ReadOnly](true)> _
	Public Property AccessGroupAccessLevelID() As String
		Get
			Return msData.AccessGroupAccessLevelID
		End Get
		Set(ByVal Value As String)
			'If value has not changed, do nothing.
			If msData.AccessGroupAccessLevelID = Value Then
				Return
			End If
			msData.AccessGroupAccessLevelID = Value
			mbDirty = True
		End Set
	End Property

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
			mbDirty = True
		End Set
	End Property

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

    Public Property SkipAutoDownload() As Boolean
        Get
            Return mbSkipAutoDownload
        End Get
        Set(ByVal value As Boolean)
            mbSkipAutoDownload = value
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
			' This is the only setter in the class that raises the audit flag; the three ID
			' setters raise just the dirty flag.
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
            ' Single quotes in sID are doubled inside the literal, and no child collections are
            ' loaded afterwards, only the first row into this object.
            If lDA.execReader("exec usp_AccessGroupAccessLevel_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") = True Then
                lDA.LoadSchema()
                lDA.mdataReader.Read()
                lDA.LoadObject(Me)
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
		' Values go in key, group, level, USN order, and SkipAutoDownload is not included.
		Return CleanDataString(New Object() {msData.AccessGroupAccessLevelID, msData.AccessGroupID, msData.AccessLevelID, msData.USN})
	End Function

	Public Overrides Function PrimaryKeyString( ) as String
		If AccessGroupAccessLevelID Is Nothing then
			Return ""
		Else
			Return AccessGroupAccessLevelID.ToString
		End If	
	End Function

	'Assigns a new Guid to the primary key.
	Public Overrides Sub NewPrimaryKey()
		' A fresh Guid string differs from the current key, so the setter marks the object dirty.
		AccessGroupAccessLevelID = System.Guid.NewGuid.ToString
	End Sub

#End Region
End Class
