' Holds one instruction record in a private data value behind change-tracking properties: a
' description, a type of Note or TextInstruction, and the instruction text. GetByKeyWithChildren
' loads it through a stored procedure via DAC. ParamString passes the four fields to
' CleanDataString in declaration order. NewPrimaryKey assigns a GUID string as the key.
Option Strict On

<Serializable()> _
Public Class cInstruction
	Inherits ObjectBase

#Region "Class Member Declarations"
	Private msData As sInstruction
#End Region

	Public Enum enumInstructionType
		Note = 0
		TextInstruction = 1
	End Enum

	Public Sub New()
		msData = New sInstruction
		mClassName = "Instruction"
	End Sub

	Public Sub New(ByVal sData As sInstruction)
		msData = sData
		mClassName = "Instruction"
	End Sub

	Public Sub New(ByVal reader As IDataReader)
	End Sub

#Region "Class Property Declarations"
	''' <summary>
	''' ReadOnly(True) only affects property-grid style editors; code can still assign the key
	''' through the setter, as NewPrimaryKey does.
	''' </summary>
	<System.ComponentModel.ReadOnly(True)> _
	Public Property InstructionID() As String
		Get
			InstructionID = msData.InstructionID
		End Get
			Set(ByVal Value As String)
				If msData.InstructionID <> Value Then
					msData.InstructionID = Value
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


	<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Instruction Type")> _
	Public Property InstructionType() As enumInstructionType
		Get
			' CType does not validate, so a stored number other than 0 or 1 comes back as an
			' unnamed enumInstructionType value rather than raising an error.
			InstructionType = CType(msData.InstructionType, enumInstructionType)
		End Get
			Set(ByVal Value As enumInstructionType)
				If msData.InstructionType <> Value Then
					msData.InstructionType = Value
					mbDirty = True
				End If
			End Set
		End Property


	<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Instruction Text")> _
	Public Property InstructionText() As String
		Get
			InstructionText = msData.InstructionText
		End Get
			Set(ByVal Value As String)
				If msData.InstructionText <> Value Then
					msData.InstructionText = Value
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
			If DB.execReader("exec usp_Instruction_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
				DB.LoadSchema()
				DB.mdataReader.Read()
				DB.LoadObject(Me)
			Else
				GetByKeyWithChildren = False
				Exit Function
			End If
			DB = Nothing

		Catch exc As Exception
			' Both an exception and a False from execReader end as False, so callers cannot tell a
			' missing key from a database error.
			GetByKeyWithChildren = False
			Exit Function
		End Try
		GetByKeyWithChildren = True
	End Function

	Public Overrides Function ParamString() As String
		ParamString = CleanDataString(msData.InstructionID, _
									  msData.Description, _
									  msData.InstructionType, _
									  msData.InstructionText)
	End Function

	Public Overrides Function PrimaryKeyString() As String
		' An unset key yields "" instead of Nothing, so callers always receive a string.
		If InstructionID Is Nothing Then Return ""
		Return InstructionID.ToString()
	End Function

	Public Overrides Sub NewPrimaryKey()
		InstructionID = System.Guid.NewGuid().ToString()
	End Sub

#End Region

End Class
