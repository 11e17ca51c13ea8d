' Represents a procedure record that owns two child lists: its actions and its trigger conditions.
' Scalar properties live in a private data holder and set the inherited dirty flag only when a
' value actually changes. The child lists are created on first read. GetByKeyWithChildren loads
' the record and then both lists through one DAC. ParamString passes the scalar fields, not the
' children, to CleanDataString.
Imports ZenreRix
Imports System.Xml.Serialization

<Serializable()> _
Public Class cProcedure
	Inherits ObjectBase

	Private msData As sProcedure

	Public Sub New()
		mClassName = "Procedure"
	End Sub

	Public Sub New(ByVal sData As sProcedure)
		msData = sData
		mClassName = "Procedure"
	End Sub

	Public Sub New(ByVal reader As IDataReader)
	End Sub

	''' <summary>
	''' Each element is serialized under the name ProcedureAction as a cProcedureAction. The getter
	''' creates an empty collection on first access, so callers never receive Nothing. Setting
	''' Nothing just makes the next read start a fresh empty one.
	''' </summary>
	<XmlArrayItemAttribute("ProcedureAction", GetType(cProcedureAction))> _
	Public Property ProcedureActionCollection() As ProcedureActionCollection
		Get
			If (mProcedureActionCollection Is Nothing) Then
				mProcedureActionCollection = New ProcedureActionCollection()
			End If

			Return mProcedureActionCollection
		End Get
		Set(ByVal Value As ProcedureActionCollection)
			' Replacing the collection does not touch mbDirty.
			mProcedureActionCollection = Value
		End Set
	End Property
	Public mProcedureActionCollection As ProcedureActionCollection


	<XmlArrayItemAttribute("TriggerCondition", GetType(cTriggerCondition))> _
	Public Property TriggerConditionCollection() As TriggerConditionCollection
		Get
			If (mTriggerConditionCollection Is Nothing) Then
				mTriggerConditionCollection = New TriggerConditionCollection()
			End If

			Return mTriggerConditionCollection
		End Get
		Set(ByVal Value As TriggerConditionCollection)
			mTriggerConditionCollection = Value
		End Set
	End Property
	Public mTriggerConditionCollection As TriggerConditionCollection

	Public Property ProcedureID() As System.String
		Get
			Return msData.ProcedureID
		End Get
		Set(ByVal Value As System.String)
			If msData.ProcedureID <> Value Then
				msData.ProcedureID = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property SPMID() As System.String
		Get
			Return msData.SPMID
		End Get
		Set(ByVal Value As System.String)
			If msData.SPMID <> Value Then
				msData.SPMID = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property ProcedureNumber() As System.Int32
		Get
			Return msData.ProcedureNumber
		End Get
		Set(ByVal Value As System.Int32)
			If msData.ProcedureNumber <> Value Then
				msData.ProcedureNumber = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property Description() As System.String
		Get
			Return msData.Description
		End Get
		Set(ByVal Value As System.String)
			If msData.Description <> Value Then
				msData.Description = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
		Try
			Dim dao As New DAC
			If dao.execReader("exec usp_Procedure_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
				dao.LoadSchema()
				dao.mdataReader.Read()
				dao.LoadObject(Me)
				' These run on the same DAC after LoadObject and go through the property getters,
				' so each target collection exists before it is filled. A new empty instance of
				' the child type is passed with each call.
				dao.LoadCollection(Me.ProcedureActionCollection, New cProcedureAction, True)
				dao.LoadCollection(Me.TriggerConditionCollection, New cTriggerCondition, True)
			Else
				Return False
			End If
			dao = Nothing
		Catch ex As Exception
			Return False
		End Try
		Return True

	End Function

	''' <summary>
	''' Only the four scalar fields are passed, in this fixed order; neither child collection is
	''' part of the string.
	''' </summary>
	Overrides Function ParamString() As String
		Return CleanDataString( _
		msData.ProcedureID, _
		msData.SPMID, _
		msData.ProcedureNumber, _
		msData.Description)
	End Function

    Public Overrides Function PrimaryKeyString() As String
        If ProcedureID Is Nothing Then Return ""
        Return ProcedureID.ToString
    End Function

    Public Overrides Sub NewPrimaryKey()
        Me.ProcedureID = System.Guid.NewGuid.ToString
    End Sub


End Class
