' Holds one map diagram record in a private data value: parent ID, description, three file names,
' revision, modification time, root-level flag and category. Each field sits behind a property
' that raises the dirty flag only on a real change, and the attributes group the properties under
' "General" with display names for a property grid. GetByKeyWithChildren loads the record by key
' through DAC. ParamString passes all ten fields to CleanDataString in declaration order, and
' NewPrimaryKey assigns a new GUID string as the key.
Option Strict On

<Serializable()> _
Public Class cMapDiagram
	Inherits ObjectBase

#Region "Class Member Declarations"
	Private msData As sMapDiagram
#End Region

	''' <summary>
	''' The values are not contiguous, Overview being 1 and Building 6. These numbers are what the
	''' setter writes into msData and what ParamString passes on, so renumbering them changes those
	''' values.
	''' </summary>
	Public Enum enumMapCategory
		Overview = 1
		Building = 6
	End Enum

	Public Sub New()
		msData = New sMapDiagram
		mClassName = "MapDiagram"
	End Sub

	Public Sub New(ByVal sData As sMapDiagram)
		msData = sData
		mClassName = "MapDiagram"
	End Sub

	Public Sub New(ByVal reader As IDataReader)
	End Sub

#Region "Class Property Declarations"
	<System.ComponentModel.ReadOnly(True)> _
	Public Property MapDiagramID() As String
		Get
			MapDiagramID = msData.MapDiagramID
		End Get
			Set(ByVal Value As String)
				If msData.MapDiagramID <> Value Then
					msData.MapDiagramID = Value
					mbDirty = True
				End If
			End Set
		End Property


	<System.ComponentModel.ReadOnly(True)> _
	Public Property MapParentID() As String
		Get
			MapParentID = msData.MapParentID
		End Get
			Set(ByVal Value As String)
				If msData.MapParentID <> Value Then
					msData.MapParentID = Value
					mbDirty = True
				End If
			End Set
		End Property


	<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Description")> _
	Public Property Description() As String
		Get
			Description = msData.Description
		End Get
			Set(ByVal Value As String)
				If msData.Description <> Value Then
					msData.Description = Value
					mbDirty = True
				End If
			End Set
		End Property


	<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Map Filename")> _
	Public Property MapFilename() As String
		Get
			MapFilename = msData.MapFilename
		End Get
			Set(ByVal Value As String)
				If msData.MapFilename <> Value Then
					msData.MapFilename = Value
					mbDirty = True
				End If
			End Set
		End Property


	<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Map LastModified Time")> _
	Public Property MapLastModifiedTime() As Date
		Get
			MapLastModifiedTime = msData.MapLastModifiedTime
		End Get
			Set(ByVal Value As Date)
				' Date comparison is exact, so reassigning the same instant leaves the object
				' clean, while any difference, even of one second, marks it dirty.
				If msData.MapLastModifiedTime <> Value Then
					msData.MapLastModifiedTime = Value
					mbDirty = True
				End If
			End Set
		End Property


	<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Map Revision")> _
	Public Property MapRevision() As Integer
		Get
			MapRevision = msData.MapRevision
		End Get
			Set(ByVal Value As Integer)
				If msData.MapRevision <> Value Then
					msData.MapRevision = Value
					mbDirty = True
				End If
			End Set
		End Property


	<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Map Root Level")> _
	Public Property MapRootLevel() As Boolean
		Get
			MapRootLevel = msData.MapRootLevel
		End Get
			Set(ByVal Value As Boolean)
				If msData.MapRootLevel <> Value Then
					msData.MapRootLevel = Value
					mbDirty = True
				End If
			End Set
		End Property


	<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Map Category")> _
	Public Property MapCategory() As enumMapCategory
		Get
			' CType does not check the value, so a stored number other than 1 or 6 comes back as
			' an unnamed enumMapCategory value rather than as an error.
			MapCategory = CType(msData.MapCategory, enumMapCategory)
		End Get
			Set(ByVal Value As enumMapCategory)
				' The comparison is on the numeric value, so switching from Overview (1) to
				' Building (6) marks the object dirty, while reassigning the current category does
				' not.
				If msData.MapCategory <> Value Then
					msData.MapCategory = Value
					mbDirty = True
				End If
			End Set
		End Property


	<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Map Filename Floor")> _
	Public Property MapFilenameFloor() As String
		Get
			MapFilenameFloor = msData.MapFilenameFloor
		End Get
			Set(ByVal Value As String)
				If msData.MapFilenameFloor <> Value Then
					msData.MapFilenameFloor = Value
					mbDirty = True
				End If
			End Set
		End Property


	<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Map Filename Unit")> _
	Public Property MapFilenameUnit() As String
		Get
			MapFilenameUnit = msData.MapFilenameUnit
		End Get
			Set(ByVal Value As String)
				If msData.MapFilenameUnit <> Value Then
					msData.MapFilenameUnit = Value
					mbDirty = True
				End If
			End Set
		End Property


#End Region


#Region "Class Method Declarations"

	''' <summary>
	''' Returns true if able to fill class with data. If False is returned, then no child object will be populated. 
	''' </summary>
	Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
		Try
			Dim DB As New DAC
			' Doubling embedded single quotes keeps the key inside one SQL string literal, so an
			' ID of a'b is sent as 'a''b'.
			If DB.execReader("exec usp_MapDiagram_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
				DB.LoadSchema()
				DB.mdataReader.Read()
				' LoadObject is called only after LoadSchema and Read, so the reader is positioned
				' on the first returned row.
				DB.LoadObject(Me)
			Else
				GetByKeyWithChildren = False
				Exit Function
			End If
			DB = Nothing

		Catch exc As Exception
			GetByKeyWithChildren = False
			Exit Function
		End Try
		GetByKeyWithChildren = True
	End Function

	Public Overrides Function ParamString() As String
		' The argument order follows the property declarations, and the Date, Integer, Boolean and
		' enum fields are passed as they are, without conversion at this point.
		ParamString = CleanDataString(msData.MapDiagramID, _
									  msData.MapParentID, _
									  msData.Description, _
									  msData.MapFilename, _
									  msData.MapLastModifiedTime, _
									  msData.MapRevision, _
									  msData.MapRootLevel, _
									  msData.MapCategory, _
									  msData.MapFilenameFloor, _
									  msData.MapFilenameUnit)
	End Function

	Public Overrides Function PrimaryKeyString() As String
		If MapDiagramID Is Nothing Then Return ""
		Return MapDiagramID.ToString()
	End Function

	Public Overrides Sub NewPrimaryKey()
		MapDiagramID = System.Guid.NewGuid().ToString()
	End Sub

#End Region

End Class
