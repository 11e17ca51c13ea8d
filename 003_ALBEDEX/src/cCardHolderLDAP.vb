''' <summary>
''' Holds one sCardHolderLDAP record and exposes its three ID fields as properties that set the
''' inherited dirty flag only on a real change. It loads itself from a stored procedure through DAC
''' and overrides ObjectBase's parameter-string and primary-key hooks.
''' </summary>
<Serializable()> _
Public Class cCardHolderLDAP
	Inherits ObjectBase

	Private msData As sCardHolderLDAP

	Sub New()
		msData = Nothing
		mClassName = "CardHolderLDAP"
	End Sub

	Sub New(ByVal sData As sCardHolderLDAP)
		msData = sData
		mClassName = "CardHolderLDAP"
	End Sub

	Sub New(ByVal reader As IDataReader)
	End Sub

	<System.ComponentModel.ReadOnly(True)> _
	Public Property CardHolderLDAPID() As String
		Get
			Return msData.CardHolderLDAPID
		End Get
		Set(ByVal Value As String)
			' VB string comparison treats Nothing as equal to "", so assigning "" to an unset
			' field leaves it clean.
			If msData.CardHolderLDAPID <> Value Then
				msData.CardHolderLDAPID = Value
				mbDirty = True
			End If
		End Set
	End Property

	<System.ComponentModel.ReadOnly(True)> _
	Public Property CardHolderID() As String
		Get
			Return msData.CardHolderID
		End Get
		Set(ByVal Value As String)
			If msData.CardHolderID <> Value Then
				msData.CardHolderID = Value
				mbDirty = True
			End If
		End Set
	End Property

	<System.ComponentModel.ReadOnly(True)> _
	Public Property LDAPID() As String
		Get
			Return msData.LDAPID
		End Get
		Set(ByVal Value As String)
			If msData.LDAPID <> Value Then
				msData.LDAPID = Value
				mbDirty = True
			End If
		End Set
	End Property

	Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
		Try
			Dim DR As New DAC
			With DR
				' Doubling single quotes keeps the ID inside one SQL string literal.
				If .execReader("exec usp_CardholderLDAP_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
					.LoadSchema()
					' Only the first returned row is loaded into this object.
					.mdataReader.Read()
					.LoadObject(Me)
				Else
					Return False
				End If
			End With
			DR = Nothing
		Catch ex As Exception
			' Any exception yields False, the same result as a failed query.
			Return False
		End Try
		Return True
	End Function

	Overrides Function ParamString() As String
		Return CleanDataString(msData.CardHolderLDAPID, msData.CardHolderID, msData.LDAPID)
	End Function

	Overrides Function PrimaryKeyString() As String
		If CardHolderLDAPID Is Nothing Then
			Return ""
		Else
			Return CardHolderLDAPID.ToString()
		End If
	End Function

	Overrides Sub NewPrimaryKey()
		' Replaces any existing key with a fresh GUID string.
		CardHolderLDAPID = System.Guid.NewGuid.ToString
	End Sub

End Class
