' Holds one action row tied to a procedure through ProcedureID. Each row carries a sequence
' number, object fields, type codes, six integer arguments and one string argument. Every setter
' compares with the stored value and sets the inherited dirty flag only on a real change.
' cProcedure.GetByKeyWithChildren fills lists of these objects. GetByKeyWithChildren here loads a
' single action by its own key and no child lists.
Imports ZenreRix
Imports System.Xml.Serialization

<Serializable()> _
Public Class cProcedureAction
	Inherits ObjectBase

	''' <summary>
	''' Backing store for every property; ParamString reads it directly rather than through the
	''' properties.
	''' </summary>
	Private msData As sProcedureAction

	Public Sub New()
		mClassName = "ProcedureAction"
	End Sub

	Public Sub New(ByVal sData As sProcedureAction)
		msData = sData
		mClassName = "ProcedureAction"
	End Sub

	Public Sub New(ByVal reader As IDataReader)
	End Sub

	Public Property ProcedureActionID() As System.String
		Get
			Return msData.ProcedureActionID
		End Get
		Set(ByVal Value As System.String)
			' The key is compared like other strings, so Nothing and an empty string count as the
			' same value and no change is recorded between them.
			If msData.ProcedureActionID <> Value Then
				msData.ProcedureActionID = Value
				mbDirty = True
			End If
		End Set
	End Property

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

	Public Property SequenceNumber() As System.Int32
		Get
			Return msData.SequenceNumber
		End Get
		Set(ByVal Value As System.Int32)
			' Integer fields start at 0 in a new object, so setting 0 before any load leaves it
			' clean. Setting 5 and then 5 again marks the object dirty only the first time.
			If msData.SequenceNumber <> Value Then
				msData.SequenceNumber = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property ObjectID() As System.String
		Get
			Return msData.ObjectID
		End Get
		Set(ByVal Value As System.String)
			If msData.ObjectID <> Value Then
				msData.ObjectID = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property ObjectNumber() As System.Int32
		Get
			Return msData.ObjectNumber
		End Get
		Set(ByVal Value As System.Int32)
			If msData.ObjectNumber <> Value Then
				msData.ObjectNumber = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property ActionType() As System.Int32
		Get
			Return msData.ActionType
		End Get
		Set(ByVal Value As System.Int32)
			If msData.ActionType <> Value Then
				msData.ActionType = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property CommandType() As System.Int32
		Get
			Return msData.CommandType
		End Get
		Set(ByVal Value As System.Int32)
			If msData.CommandType <> Value Then
				msData.CommandType = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property Arg1() As System.Int32
		Get
			Return msData.Arg1
		End Get
		Set(ByVal Value As System.Int32)
			If msData.Arg1 <> Value Then
				msData.Arg1 = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property Arg2() As System.Int32
		Get
			Return msData.Arg2
		End Get
		Set(ByVal Value As System.Int32)
			If msData.Arg2 <> Value Then
				msData.Arg2 = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property Arg3() As System.Int32
		Get
			Return msData.Arg3
		End Get
		Set(ByVal Value As System.Int32)
			If msData.Arg3 <> Value Then
				msData.Arg3 = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property Arg4() As System.Int32
		Get
			Return msData.Arg4
		End Get
		Set(ByVal Value As System.Int32)
			If msData.Arg4 <> Value Then
				msData.Arg4 = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property Arg5() As System.Int32
		Get
			Return msData.Arg5
		End Get
		Set(ByVal Value As System.Int32)
			If msData.Arg5 <> Value Then
				msData.Arg5 = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property Arg6() As System.Int32
		Get
			Return msData.Arg6
		End Get
		Set(ByVal Value As System.Int32)
			If msData.Arg6 <> Value Then
				msData.Arg6 = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Property ArgChar() As System.String
		Get
			Return msData.ArgChar
		End Get
		Set(ByVal Value As System.String)
			' ArgChar is the only string argument; as with the other strings, Nothing and empty
			' compare equal.
			If msData.ArgChar <> Value Then
				msData.ArgChar = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
		Try
			Dim dao As New DAC
			' The ID has its single quotes doubled before it is embedded in the exec text. Unlike
			' cProcedure, nothing beyond the row itself is loaded, and any failure or exception
			' yields False.
			If dao.execReader("exec usp_ProcedureAction_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
				dao.LoadSchema()
				dao.mdataReader.Read()
				dao.LoadObject(Me)
			Else
				Return False
			End If
			dao = Nothing
		Catch ex As Exception
			Return False
		End Try
		Return True

	End Function

	Overrides Function ParamString() As String
		' All fourteen fields go in declaration order; a new field appears in the string only if
		' it is added here too.
		Return CleanDataString( _
		msData.ProcedureActionID, _
		msData.ProcedureID, _
		msData.SequenceNumber, _
		msData.ObjectID, _
		msData.ObjectNumber, _
		msData.ActionType, _
		msData.CommandType, _
		msData.Arg1, _
		msData.Arg2, _
		msData.Arg3, _
		msData.Arg4, _
		msData.Arg5, _
		msData.Arg6, _
		msData.ArgChar)
	End Function

    Public Overrides Function PrimaryKeyString() As String
        If ProcedureActionID Is Nothing Then Return ""
        Return ProcedureActionID.ToString
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' Assigns through the property, so the new GUID string in its 36-character hyphenated form
        ' is compared, stored and marks the object dirty.
        Me.ProcedureActionID = System.Guid.NewGuid.ToString
    End Sub


End Class
