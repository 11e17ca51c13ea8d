''' <summary>
''' Holds one master card format record and shows it in the property grid. Description, card type,
''' facility code and offset are editable under General, while the ID, format number, raw format
''' string and USN are read-only advanced entries. Setters write to the private record only on
''' change and set mbDirty; every field except MasterCardFormatID and CardTypeID also sets mbAudit.
''' GetByKeyWithChildren fills the object from the database through DAC. DynamicDisabler and
''' TranslateDisplayName control visibility and translation in the grid, and ParamString packs all
''' eight fields, USN included, for CleanDataString.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter)), ZenreRix.ApplicationDeveloper("John Sample", "Sample Software Co")> Public Class cMasterCardFormat
    Inherits ObjectBase
    ''' <summary>
    ''' While this is False, DynamicDisabler hides the four properties marked
    ''' AdvancedProperty(True): MasterCardFormatID, FormatNumber, FormatString and USN.
    ''' </summary>
    Public mbAdvanced As Boolean = False

    ''' <summary>
    ''' Sort indexes run 0 to 7, one per field, in the order declared.
    ''' </summary>
    Const sortDescription As Integer = 0
    Const sortCardTypeID As Integer = 1
    Const sortCard_FC As Integer = 2
    Const sortCard_Offset As Integer = 3
    Const sortFormatNumber As Integer = 4
    Const sortFormatString As Integer = 5
    Const sortMasterCardFormatID As Integer = 6
    Const sortUSN As Integer = 7
    Private msData As sMasterCardFormat = Nothing
	Public Sub New()
		mClassName = "MasterCardFormat"
	End Sub
	Friend Sub New(ByVal sData As sMasterCardFormat)
		msData = sData
		mClassName = "MasterCardFormat"
	End Sub
	Public Sub New(ByVal reader As IDataReader)
	End Sub
	
#Region "Properties"
	<System.ComponentModel.ReadOnly(True), ZenreRix.AdvancedProperty(True), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), ZenreRix.PropertyOrder(6)> Public Property MasterCardFormatID() As String
		Get
			Return msData.MasterCardFormatID
		End Get
		Set(ByVal Value As String)
			If msData.MasterCardFormatID <> Value Then
				msData.MasterCardFormatID = Value
				mbDirty = True
			End If
		End Set
    End Property

    ''' <summary>
    ''' The grid edits this field with its list editor and labels it Format. Unlike the other
    ''' General fields, a change here sets mbDirty but not mbAudit.
    ''' </summary>
    <System.ComponentModel.Category("General"), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(1), _
    System.ComponentModel.DisplayName("Format")> _
    Public Property CardTypeID() As String
        Get
            Return msData.CardTypeID
        End Get
        Set(ByVal Value As String)
            If msData.CardTypeID <> Value Then
                msData.CardTypeID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(2), _
    System.ComponentModel.DisplayName("Facility Code")> _
    Public Property Card_FC() As Integer
        Get
            Return msData.Card_FC
        End Get
        Set(ByVal Value As Integer)
            If msData.Card_FC <> Value Then
                msData.Card_FC = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(3), _
    System.ComponentModel.DisplayName("Offset")> _
    Public Property Card_Offset() As Integer
        Get
            Return msData.Card_Offset
        End Get
        Set(ByVal Value As Integer)
            If msData.Card_Offset <> Value Then
                msData.Card_Offset = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(4), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    System.ComponentModel.DisplayName("Format Number")> _
    Public Property FormatNumber() As Integer
        Get
            Return msData.FormatNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.FormatNumber <> Value Then
                msData.FormatNumber = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(0), _
    System.ComponentModel.DisplayName("Description")> _
    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    ZenreRix.PropertyOrder(5), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Raw Format")> _
    Public Property FormatString() As String
        Get
            Return msData.FormatString
        End Get
        Set(ByVal Value As String)
            If msData.FormatString <> Value Then
                msData.FormatString = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Audit"), _
    System.ComponentModel.ReadOnly(True), _
    ZenreRix.AdvancedProperty(True), _
    System.ComponentModel.Description("Represents the sequential increment each time this object is saved."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Universal Serial Number"), _
   ZenreRix.PropertyOrderAttribute(7)> _
   Public Property USN() As Long
      Get
         Return msData.USN
      End Get
      Set(ByVal Value As Long)
         If msData.USN <> Value Then
            mbAudit = True
			msData.USN = Value
			mbDirty = True
         End If
      End Set
   End Property
#End Region
   ''' <summary>
   ''' Returns False when execReader reports failure or when any exception is raised, and returns
   ''' True otherwise. On success, DAC.LoadObject copies the current row into this object's
   ''' properties, so the setters' dirty and audit flags apply to the loaded values.
   ''' </summary>
   Function GetByKeyWithChildren(ByVal sID As String) As Boolean
      Try
         Dim DAC As New DAC
         ' The key is embedded as a quoted literal with each single quote doubled, so a key such
         ' as ab'c is sent as 'ab''c'.
         If DAC.execReader("exec usp_MasterCardFormat_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") = True Then
            DAC.LoadSchema()
            ' The reader is advanced once, so only the first returned row is loaded into this
            ' object.
            DAC.mdataReader.Read()
			DAC.LoadObject(Me)
         Else
            Return False
         End If
         DAC = Nothing
		Catch ex As System.Exception
			Return False
        End Try
        Return True
    End Function
	Public Overrides Sub NewPrimaryKey()
		' Assigning through the property setter marks the new object dirty.
		MasterCardFormatID = System.Guid.NewGuid.ToString()
	End Sub
	Overrides Function ParamString() As String
        ' Eight slots, indexes 0 to 7, in the order ID, card type, facility code, offset, format
        ' number, description, raw format, USN.
        Dim avIn(7) As Object
        avIn(0) = msData.MasterCardFormatID
        avIn(1) = msData.CardTypeID
        avIn(2) = msData.Card_FC
        avIn(3) = msData.Card_Offset
        avIn(4) = msData.FormatNumber
        avIn(5) = msData.Description
        avIn(6) = msData.FormatString
        avIn(7) = msData.USN
        Return CleanDataString(avIn)
    End Function
    Overrides Function PrimaryKeyString() As String
        ' Returns an empty string instead of Nothing while no key exists.
        If MasterCardFormatID Is Nothing Then
            Return ""
        Else
            Return MasterCardFormatID.ToString
        End If
    End Function
    ''' <summary>
    ''' Hides advanced properties unless mbAdvanced is True, then translates the labels of whatever
    ''' stays visible. Non-advanced properties are always browsable unless another attribute says
    ''' otherwise.
    ''' </summary>
    Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        If attbr.IsAdvanced = True Then
            attbr.IsBrowsable = mbAdvanced
        End If

        If attbr.IsBrowsable = True Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    Private Shared resources As System.Resources.ResourceManager = New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Missing resource entries fall back to the original text, so untranslated labels still
    ''' display in English.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim strTranslated As String

        strTranslated = resources.GetString(stroriginal)

        If strTranslated IsNot Nothing Then
            'Return the language specific string. 
            TranslateDisplayName = strTranslated
        Else
            'Return the original string. 
            TranslateDisplayName = stroriginal
        End If

    End Function
End Class
