' Wraps one holiday record for editing in a property grid, with every value kept in the msData
' structure. Each setter compares the new value with the stored one and, on a change, raises the
' inherited dirty, audit and download flags, so reassigning an equal value leaves the flags
' untouched. EndDate is not an independent value: it is rebuilt from StartDate plus Extension on
' every read, and writing it recomputes Extension. The grid calls DynamicDisabler for each
' property to hide advanced entries, lock fields of a disabled holiday and translate labels.
' ParamString and PrimaryKeyString supply values for persistence, and GetByKeyWithChildren fills
' the object from a stored procedure.
Imports System.ComponentModel
Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid

<System.Serializable(), TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
<ApplicationDeveloper("Jane Example", "Example Software Works")> _
Public Class cHoliday
    Inherits ObjectBase

    ''' <summary>
    ''' Read by DynamicDisabler: properties flagged as advanced are browsable only while this is
    ''' True, so with the default False they stay hidden.
    ''' </summary>
    Public mbAdvanced As Boolean = False

    Private Const sortDescription As Integer = 0
    Private Const sortEnabled As Integer = 1
    Private Const sortStartDate As Integer = 2
    Private Const sortEndDate As Integer = 3
    Private Const sortExtension As Integer = 4
    Private Const sortMaskType As Integer = 5
    Private Const sortRepeats As Integer = 6
    Private Const sortRepeatCycle As Integer = 7
    Private Const sortHolidayID As Integer = 8
    Private Const sortHolidayNumber As Integer = 9
    Private Const sortSPMID As Integer = 10
    Private Const sortUSN As Integer = 11

    ''' <summary>
    ''' Backing store for every property; ParamString reads these fields directly rather than going
    ''' through the property getters.
    ''' </summary>
    Dim msData As sHoliday
    ''' <summary>
    ''' Shared by all instances; the lookup keys are the English label texts themselves, as
    ''' TranslateDisplayName shows.
    ''' </summary>
    Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    Public Sub New()
        msData = New sHoliday
        mClassName = "Holiday"
    End Sub

    ''' <summary>
    ''' Takes the given values as they are without raising any dirty, audit or download flag, so a
    ''' freshly loaded record starts unmodified.
    ''' </summary>
    Public Sub New(ByVal sData As sHoliday)
        msData = sData
        mClassName = "Holiday"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
    End Sub

    <[ReadOnly](True), AdvancedPropertyAttribute(True), Description("The unique identifier (GUID) for this holiday."), PropertyAttributesProvider("DynamicDisabler"), MergableProperty(False), PropertyOrder(8)> _
    Public Property HolidayID() As String
        Get
            HolidayID = msData.HolidayID
        End Get
        Set(ByVal Value As String)
            ' Identifier setters such as this one and SPMID raise only mbDirty, not mbAudit or
            ' mbDownload.
            If msData.HolidayID <> Value Then
                msData.HolidayID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <[ReadOnly](True), AdvancedPropertyAttribute(True), MergableProperty(False), PropertyAttributesProvider("DynamicDisabler"), Description("The GUID of the controller that this object is assigned."), PropertyOrder(10)> _
    Public Property SPMID() As String
        Get
            SPMID = msData.SPMID
        End Get
        Set(ByVal Value As String)
            If msData.SPMID <> Value Then
                msData.SPMID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("General"), TypeConverter(GetType(ALBEDEXBoolAttribute)), Description("Determines if this holiday is enabled."), PropertyOrder(1), PropertyAttributesProvider("DynamicDisabler"), DisplayName("Enabled"), DefaultValue(False)> _
    Public Property Enabled() As Boolean
        Get
            Enabled = msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property


    <Category("General"), TypeConverter(GetType(ALBEDEXBoolAttribute)), Description("If set to Yes, then this holiday is marked as a special event.  Special events do not deactivate other schedules, they only activate intervals that match this holiday entry."), PropertyOrder(1), PropertyAttributesProvider("DynamicDisabler"), DisplayName("Special Event"), _
    DefaultValue(False)> _
        Public Property IsSpecialEvent() As Boolean
        Get
            IsSpecialEvent = msData.IsSpecialEvent
        End Get
        Set(ByVal Value As Boolean)
            If msData.IsSpecialEvent <> Value Then
                msData.IsSpecialEvent = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property


    <Category("General"), PropertyOrder(0), Description("The description of this holiday. Maximum length is 50 characters."), PropertyAttributesProvider("DynamicDisabler"), DisplayName("Description")> _
    Public Property Description() As String
        Get
            Description = msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("General"), PropertyOrder(2), Description("The start date of this holiday. The holiday will be active at 00:00:00 on this date."), PropertyAttributesProvider("DynamicDisabler"), DisplayName("Start Date")> _
    Public Property StartDate() As Date
        Get
            StartDate = msData.StartDate
        End Get
        Set(ByVal Value As Date)
            If msData.StartDate <> Value Then
                msData.StartDate = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property


    <Category("General"), Description("The end date of this holiday. The holiday will be active until 23:59:59 on this date."), _
     PropertyOrder(3), PropertyAttributesProvider("DynamicDisabler"), DisplayName("End Date")> _
    Public Property EndDate() As Date
        Get
            ' The stored EndDate is overwritten on each read, so it always follows StartDate and
            ' Extension: StartDate on the 10th with Extension 2 reads as the 12th. If AddDays
            ' leaves the Date range and throws, the exception is swallowed and the previous stored
            ' EndDate is returned.
            Try
                msData.EndDate = StartDate.AddDays(Extension)
            Catch ex As Exception
            End Try
            EndDate = msData.EndDate
        End Get
        Set(ByVal Value As Date)
            If msData.EndDate <> Value Then
                msData.EndDate = Value
                ' Converts the new end date into a whole-day offset: an end date three days after
                ' StartDate gives Extension 3, and an end date before StartDate gives a negative
                ' value. The dirty and audit flags are raised only through the Extension setter,
                ' and only if that offset differs from the current one.
                Extension = CInt(DateDiff(DateInterval.Day, StartDate, Value))
                mbDownload = True
            End If
        End Set
    End Property


    <Category("General"), AdvancedPropertyAttribute(True), Description("The number of days to extend the holiday specified in Start Date.  This is an alternate input mechanism for the End Date."), _
     PropertyAttributesProvider("DynamicDisabler"), PropertyOrder(4), DisplayName("Extension")> _
    Public Property Extension() As Integer
        Get
            Extension = msData.Extension
        End Get
        Set(ByVal Value As Integer)
            If msData.Extension <> Value Then
                msData.Extension = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <Browsable(False), _
     AdvancedPropertyAttribute(True), PropertyAttributesProvider("DynamicDisabler"), PropertyOrder(6)> _
    Public Property Repeats() As Boolean
        Get
            Repeats = msData.Repeats
        End Get
        Set(ByVal Value As Boolean)
            If msData.Repeats <> Value Then
                msData.Repeats = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Browsable(False), _
     AdvancedPropertyAttribute(True), PropertyAttributesProvider("DynamicDisabler"), PropertyOrder(7)> _
    Public Property RepeatCycle() As Integer
        Get
            RepeatCycle = msData.RepeatCycle
        End Get
        Set(ByVal Value As Integer)
            If msData.RepeatCycle <> Value Then
                msData.RepeatCycle = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' The grid edits this value with a trackbar, and its validator limits input to the range 1 to
    ''' 8.
    ''' </summary>
    <Category("General"), Description("The designated holiday type for this holiday.  The holiday type determines whether a schedule interval is active during this holiday."), _
    PropertyOrder(5), PropertyFeel("trackbaredit"), _
    PropertyValidator(GetType(PropertyValidatorMinMax), 1, 8), _
    PropertyAttributesProvider("DynamicDisabler"), DisplayName("Holiday Type")> _
    Public Property MaskType() As Integer
        Get
            MaskType = msData.MaskType
        End Get
        Set(ByVal Value As Integer)
            If msData.MaskType <> Value Then
                msData.MaskType = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <[ReadOnly](True), AdvancedPropertyAttribute(True), Description("The internal holiday number (0-255) used by the controller to designate this holiday."), PropertyAttributesProvider("DynamicDisabler"), DisplayName("Holiday Number"), PropertyOrder(9)> _
       Public Property HolidayNumber() As Integer
        Get
            HolidayNumber = msData.HolidayNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.HolidayNumber <> Value Then
                msData.HolidayNumber = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property


    <Category("Audit"), [ReadOnly](True), DisplayName("Universal Serial Number"), _
     AdvancedPropertyAttribute(True), PropertyOrder(11), Description("Represents the sequential increment each time this object is saved."), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property USN() As Long
        Get
            USN = msData.USN
        End Get
        Set(ByVal Value As Long)
            ' Unlike the other setters, this one raises mbAudit before storing the new value.
            If msData.USN <> Value Then
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property


    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim dac As New DAC
            ' Single quotes in sID are doubled so the key stays inside one SQL string literal. On
            ' success the schema is loaded, the first row is read and LoadObject fills this
            ' instance. The function returns False if execReader reports failure or if any step
            ' throws.
            If dac.execReader("exec usp_Holiday_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then dac.LoadSchema() : dac.mdataReader.Read() : dac.LoadObject(Me) Else Return False
            dac = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function ParamString() As String
        ' The array has twelve slots, indices 0 to 11, and this order is the one CleanDataString
        ' receives. EndDate is left out because it is derived from StartDate and Extension.
        Dim v(11) As Object
        v(0) = msData.HolidayID
        v(1) = msData.SPMID
        v(2) = msData.Enabled
        v(3) = msData.Description
        v(4) = msData.StartDate
        v(5) = msData.Extension
        v(6) = msData.Repeats
        v(7) = msData.RepeatCycle
        v(8) = msData.MaskType
        v(9) = msData.HolidayNumber
        v(10) = msData.IsSpecialEvent
        v(11) = msData.USN
        Return CleanDataString(v)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Returns an empty string when no identifier has been assigned yet.
        Return If(HolidayID Is Nothing, "", HolidayID.ToString)
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' Goes through the HolidayID setter, so a new key also sets mbDirty.
        HolidayID = System.Guid.NewGuid.ToString()
    End Sub

    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' Only attributes flagged as advanced are changed here; the browsable state of all other
        ' properties is left as the grid set it.
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
        Dim sName As String = attbr.Name
        Select Case sName
            ' While the holiday is disabled, these fields become read-only, so it has to be
            ' re-enabled before they can be edited. Enabled is not in this list and therefore
            ' stays editable.
            Case "StartDate", "EndDate", "Extension", "Description", "MaskType", "IsSpecialEvent"
                attbr.IsReadOnly = Not Me.Enabled
        End Select

        ' Only browsable entries are translated, so advanced properties hidden above keep their
        ' original texts.
        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    Private Function TranslateDisplayName(stroriginal As String) As String
        ' When the resource file has no entry for the text, the original string is returned
        ' unchanged.
        Dim strTranslation = resources.GetString(stroriginal)
        Return If(strTranslation Is Nothing, stroriginal, strTranslation)
    End Function

End Class
