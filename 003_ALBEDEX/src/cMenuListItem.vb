''' <summary>
''' Represents a menu list item together with the user-account-type menu items loaded with it.
''' GetByKeyWithChildren runs the item's stored procedure and copies the first row into this object.
''' It then has the same DAC instance fill UserAccountTypeMenuItemCollection with
''' cUserAccountTypeMenuItem entries. In ParamString the key MenuListItemID comes second, after
''' MenuItemName.
''' </summary>
<Serializable()> _
Public Class cMenuListItem
	Inherits ObjectBase

#Region "Class Member Declarations"
	Private msData As sMenuListItem
	Public mUserAccountTypeMenuItemCollection As UserAccountTypeMenuItemCollection
#End Region

	Public Sub New()
		msData = New sMenuListItem
		mClassName = "MenuListItem"
	End Sub

	Public Sub New(ByVal sData As sMenuListItem)
		msData = sData
		mClassName = "MenuListItem"
	End Sub

	Public Sub New(ByVal reader As IDataReader)
	End Sub

#Region "Class Property Declarations"
		''' <summary>
		''' When serialised to XML, each entry appears as a UserAccountTypeMenuItem element typed as
		''' cUserAccountTypeMenuItem. The getter creates an empty collection on first use, so it
		''' never returns Nothing.
		''' </summary>
		<System.Xml.Serialization.XmlArrayItemAttribute("UserAccountTypeMenuItem", GetType(cUserAccountTypeMenuItem))> _
		Public Property UserAccountTypeMenuItemCollection() As UserAccountTypeMenuItemCollection
			Get
				If mUserAccountTypeMenuItemCollection Is Nothing Then
					mUserAccountTypeMenuItemCollection = New UserAccountTypeMenuItemCollection
				End If
				Return mUserAccountTypeMenuItemCollection
			End Get
			Set(ByVal Value As UserAccountTypeMenuItemCollection)
				mUserAccountTypeMenuItemCollection = Value
			End Set
		End Property

	Public Property MenuItemName() As String
		Get
			MenuItemName = msData.MenuItemName
		End Get
			Set(ByVal Value As String)
				If msData.MenuItemName <> Value Then
					msData.MenuItemName = Value
					mbDirty = True
				End If
			End Set
		End Property


	Public Property MenuListItemID() As String
		Get
			MenuListItemID = msData.MenuListItemID
		End Get
			Set(ByVal Value As String)
				If msData.MenuListItemID <> Value Then
					msData.MenuListItemID = Value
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
			If DB.execReader("exec usp_MenuListItem_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
				DB.LoadSchema()
				DB.mdataReader.Read()
				DB.LoadObject(Me)
				' This needs the parent row already loaded by LoadObject. A failure here goes to
				' the Catch and returns False, even though this object's own fields were already
				' filled.
				DB.LoadCollection(Me.UserAccountTypeMenuItemCollection, New cUserAccountTypeMenuItem, True)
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
		ParamString = CleanDataString(msData.MenuItemName, _
									  msData.MenuListItemID)
	End Function

	Public Overrides Function PrimaryKeyString() As String
		If MenuListItemID Is Nothing Then Return ""
		Return MenuListItemID.ToString()
	End Function

	Public Overrides Sub NewPrimaryKey()
		' Assigning through the property marks the object dirty, because the new GUID string
		' differs from the previous key.
		MenuListItemID = System.Guid.NewGuid().ToString()
	End Sub

#End Region

End Class
