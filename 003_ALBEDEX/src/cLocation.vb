''' <summary>
''' Represents a location record together with the card holders loaded with it. GetByKeyWithChildren
''' runs the location stored procedure and copies the first row into this object. It then has the
''' same DAC instance fill CardHolderCollection with cCardHolder items. Field changes made through
''' the properties raise the dirty flag; replacing or editing the collection does not.
''' </summary>
<Serializable()> _
Public Class cLocation
	Inherits ObjectBase

#Region "Class Member Declarations"
	Private msData As sLocation
	Public mCardHolderCollection As CardHolderCollection
#End Region

	Public Sub New()
		msData = New sLocation
		mClassName = "Location"
	End Sub

	Public Sub New(ByVal sData As sLocation)
		msData = sData
		mClassName = "Location"
	End Sub

	Public Sub New(ByVal reader As IDataReader)
	End Sub

#Region "Class Property Declarations"
		<System.Xml.Serialization.XmlArrayItemAttribute("CardHolder", GetType(cCardHolder))> _
		Public Property CardHolderCollection() As CardHolderCollection
			Get
				' The getter never returns Nothing: after the setter assigns Nothing, the next
				' read creates a fresh empty collection. The public field bypasses this and can
				' still be Nothing.
				If mCardHolderCollection Is Nothing Then
					mCardHolderCollection = New CardHolderCollection
				End If
				Return mCardHolderCollection
			End Get
			Set(ByVal Value As CardHolderCollection)
				mCardHolderCollection = Value
			End Set
		End Property

	<System.ComponentModel.ReadOnly(True)> _
	Public Property LocationID() As String
		Get
			LocationID = msData.LocationID
		End Get
			Set(ByVal Value As String)
				If msData.LocationID <> Value Then
					msData.LocationID = Value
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


#End Region


#Region "Class Method Declarations"

	''' <summary>
	''' Returns true if able to fill class with data. If False is returned, then no child object will be populated. 
	''' </summary>
	Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
		Try
			Dim DB As New DAC
			If DB.execReader("exec usp_Location_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
				DB.LoadSchema()
				DB.mdataReader.Read()
				DB.LoadObject(Me)
				' This must follow LoadObject. Reading the property creates the collection if
				' needed, so the children are added to a list that is not Nothing.
				DB.LoadCollection(Me.CardHolderCollection, New cCardHolder, True)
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
		ParamString = CleanDataString(msData.LocationID, _
									  msData.Description)
	End Function

	Public Overrides Function PrimaryKeyString() As String
		If LocationID Is Nothing Then Return ""
		Return LocationID.ToString()
	End Function

	Public Overrides Sub NewPrimaryKey()
		LocationID = System.Guid.NewGuid().ToString()
	End Sub

#End Region

End Class
