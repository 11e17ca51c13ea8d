' Wraps one IP address filter record kept in a private data value, exposing each field through a
' property that raises the inherited dirty flag only when the new value differs.
' GetByKeyWithChildren fills the object from a stored procedure through DAC. ParamString passes
' the fields to CleanDataString in a fixed order. PrimaryKeyString and NewPrimaryKey read and
' assign the key as a GUID string.
Option Strict On

<Serializable()> _
Public Class cIPAddressFilter
	Inherits ObjectBase

#Region "Class Member Declarations"
	Private msData As sIPAddressFilter
#End Region

	Public Sub New()
		msData = New sIPAddressFilter
		mClassName = "IPAddressFilter"
	End Sub

	Public Sub New(ByVal sData As sIPAddressFilter)
		msData = sData
		mClassName = "IPAddressFilter"
	End Sub

	Public Sub New(ByVal reader As IDataReader)
	End Sub

#Region "Class Property Declarations"
	Public Property IPAddressFilterID() As String
		Get
			IPAddressFilterID = msData.IPAddressFilterID
		End Get
			Set(ByVal Value As String)
				' VB string comparison treats Nothing and "" as equal, so assigning "" to an unset
				' ID neither stores it nor marks the object dirty.
				If msData.IPAddressFilterID <> Value Then
					msData.IPAddressFilterID = Value
					mbDirty = True
				End If
			End Set
		End Property


	Public Property IP() As String
		Get
			IP = msData.IP
		End Get
			Set(ByVal Value As String)
				If msData.IP <> Value Then
					msData.IP = Value
					mbDirty = True
				End If
			End Set
		End Property


	Public Property Allow() As Boolean
		Get
			Allow = msData.Allow
		End Get
			Set(ByVal Value As Boolean)
				If msData.Allow <> Value Then
					msData.Allow = Value
					mbDirty = True
				End If
			End Set
		End Property


	Public Property Block() As Boolean
		Get
			Block = msData.Block
		End Get
			Set(ByVal Value As Boolean)
				If msData.Block <> Value Then
					msData.Block = Value
					mbDirty = True
				End If
			End Set
		End Property


	Public Property Enabled() As Boolean
		Get
			Enabled = msData.Enabled
		End Get
			Set(ByVal Value As Boolean)
				If msData.Enabled <> Value Then
					msData.Enabled = Value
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
			' Single quotes in the key are doubled before it is spliced into the command text, so
			' an ID of a'b is sent as 'a''b' and stays one SQL literal.
			If DB.execReader("exec usp_IPAddressFilter_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
				DB.LoadSchema()
				DB.mdataReader.Read()
				' LoadSchema and Read come first, so the reader sits on the first returned row
				' when its columns are copied into this object.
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
		ParamString = CleanDataString(msData.IPAddressFilterID, _
									  msData.IP, _
									  msData.Allow, _
									  msData.Block, _
									  msData.Enabled)
	End Function

	Public Overrides Function PrimaryKeyString() As String
		If IPAddressFilterID Is Nothing Then Return ""
		Return IPAddressFilterID.ToString()
	End Function

	Public Overrides Sub NewPrimaryKey()
		' The key is assigned through the property setter, so a fresh GUID, which differs from the
		' old key, also marks the object dirty.
		IPAddressFilterID = System.Guid.NewGuid().ToString()
	End Sub

#End Region

End Class
