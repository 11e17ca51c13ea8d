' Holds the application's advanced settings as properties for a property grid, each with a
' category, a display order and, for numbers, a min/max validator. Every option setter stores its
' value and raises a matching dirty flag. A caller can edit through the grid, ask IsPropertyDirty
' for each property name to decide what to save, then call ClearDirtyFlags afterwards. Each option
' property names DynamicDisabler as its attribute provider. That method hides entries marked
' advanced unless mbAdvanced is True and replaces the visible text with entries from the shared
' string resources. Hidden string ID properties sit beside the values and never touch the dirty
' flags.
Imports System.ComponentModel
Imports ZenreRix

<Serializable()> _
<ApplicationDeveloper("Jane Q. Sample", "Northwind Labs")> _
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
Public Class AdvancedOptions

    ''' <summary>
    ''' Starts as a fixed identifier string; the other ID fields stay Nothing until something
    ''' assigns them.
    ''' </summary>
    Private mAdvancedOptionsID As String = "5ed5399a-52bc-4add-1260-d10d2a86638e"

#Region "Extra Properties"

#Region "IDs"

    ''' <summary>
    ''' The ID properties are read-only and hidden in the grid, but they keep public setters so code
    ''' can still load them, and setting them marks nothing dirty.
    ''' </summary>
    <[ReadOnly](True)> _
    <Browsable(False)> _
    Public Property AdvancedOptionsID() As String
        Get
            Return mAdvancedOptionsID
        End Get
        Set(value As String)
            mAdvancedOptionsID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property SynchronizeClocksID() As String
        Get
            Return mSynchronizeClocksID
        End Get
        Set(value As String)
            mSynchronizeClocksID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property CapitalizeCardholderNamesID() As String
        Get
            Return mCapitalizeCardholderNamesID
        End Get
        Set(value As String)
            mCapitalizeCardholderNamesID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property MaxLiveEventsID() As String
        Get
            Return mMaxLiveEventsID
        End Get
        Set(value As String)
            mMaxLiveEventsID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property GeneratePINMaxValueID() As String
        Get
            Return mGeneratePINMaxValueID
        End Get
        Set(value As String)
            mGeneratePINMaxValueID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property MaxTransactionsID() As String
        Get
            Return mMaxTransactionsID
        End Get
        Set(value As String)
            mMaxTransactionsID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property MaxDaysRetentionID() As String
        Get
            Return mMaxDaysRetentionID
        End Get
        Set(value As String)
            mMaxDaysRetentionID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property RequireOnlineForRemoveCardID() As String
        Get
            Return mRequireOnlineForRemoveCardID
        End Get
        Set(value As String)
            mRequireOnlineForRemoveCardID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property MinimumPasswordLevelID() As String
        Get
            Return mMinimumPasswordLevelID
        End Get
        Set(value As String)
            mMinimumPasswordLevelID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property PasswordChangeFrequencyID() As String
        Get
            Return mPasswordChangeFrequencyID
        End Get
        Set(value As String)
            mPasswordChangeFrequencyID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property InactivityTimeID() As String
        Get
            Return mInactivityTimeID
        End Get
        Set(value As String)
            mInactivityTimeID = value
        End Set
    End Property

    <[ReadOnly](True)> _
<Browsable(False)> _
    Public Property PreferredBrowserID() As String
        Get
            Return mPreferredBrowserID
        End Get
        Set(value As String)
            mPreferredBrowserID = value
        End Set
    End Property

#End Region

#End Region

#Region "Arbitrary Properties"

#Region "Advanced Control"

    ''' <summary>
    ''' Read by DynamicDisabler: a property marked advanced is browsable only while this is True, so
    ''' with the default False such properties start hidden.
    ''' </summary>
    Public mbAdvanced As Boolean = False

    ''' <summary>
    ''' Reached by name through the PropertyAttributesProvider("DynamicDisabler") attribute on each
    ''' option property, so renaming it cuts that link. The advanced check runs first so a property
    ''' it hides skips translation. A property not marked advanced keeps whatever IsBrowsable it
    ''' already had.
    ''' </summary>
    Public Sub DynamicDisabler(attbr As ZenreRix.PropertyAttributes)

        ' Make sure to set mbAdvanced once somewhere

        If attbr.IsAdvanced Then
            attbr.IsBrowsable = mbAdvanced
        End If

        ' Each text serves as its own resource key; for example, the category "Cardholder" is
        ' replaced by the resource string stored under "Cardholder" if one exists, and otherwise
        ' stays "Cardholder".
        If attbr.IsBrowsable = True Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If


    End Sub

#End Region

#Region "Clear Dirty Flags"

    ''' <summary>
    ''' Resets all eleven flags, including the one whose field name carries an extra ID
    ''' (mRequireOnlineForRemoveCardIDIsDirty). The values and IDs are left as they are.
    ''' </summary>
    Public Sub ClearDirtyFlags()
        mCapitalizeCardholderNamesIsDirty = False
        mGeneratePINMaxValueIsDirty = False
        mMaxLiveEventsIsDirty = False
        mMaxTransactionsIsDirty = False
        mMinimumPasswordLevelIsDirty = False
        mInactivityTimerIsDirty = False
        mSynchronizeClocksIsDirty = False
        mMaxDaysRetentionIsDirty = False
        mPasswordChangeFrequencyIsDirty = False
        mRequireOnlineForRemoveCardIDIsDirty = False
        mPreferredBrowserIsDirty = False
    End Sub

#End Region

#Region "Check For Dirty Properties"

    ''' <summary>
    ''' Keys are the public property names, not field names: "PasswordFrequency" returns the
    ''' password-change flag and "InactivityTime" returns mInactivityTimerIsDirty. Any other name
    ''' falls to Case Else and reads as unchanged rather than failing.
    ''' </summary>
    Public Function IsPropertyDirty(ByVal sPropertyName As String) As Boolean

        Select Case sPropertyName
            Case "CapitalizeCardholderNames"
                Return mCapitalizeCardholderNamesIsDirty
            Case "GeneratePINMaxValue"
                Return mGeneratePINMaxValueIsDirty
            Case "MaxLiveEvents"
                Return mMaxLiveEventsIsDirty
            Case "MaxTransactions"
                Return mMaxTransactionsIsDirty
            Case "RequireOnlineForRemoveCard"
                Return mRequireOnlineForRemoveCardIDIsDirty
            Case "MinimumPasswordLevel"
                Return mMinimumPasswordLevelIsDirty
            Case "PasswordFrequency"
                Return mPasswordChangeFrequencyIsDirty
            Case "InactivityTime"
                Return mInactivityTimerIsDirty
            Case "SynchronizeClocks"
                Return mSynchronizeClocksIsDirty
            Case "PreferredBrowser"
                Return mPreferredBrowserIsDirty
            Case "MaxDaysRetention"
                Return mMaxDaysRetentionIsDirty
            Case Else
                Return False
        End Select

    End Function

#End Region

#Region "Tranlate Display Names"

    ''' <summary>
    ''' One ResourceManager shared by all instances, reading the "ALBEDEX.Res_Strings" resources
    ''' from the assembly that contains this class; lookups only succeed if that base name matches
    ''' the embedded resource.
    ''' </summary>
    Private Shared resources As System.Resources.ResourceManager = New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' Looks the text up for the current UI culture and returns the input unchanged when no
    ''' resource exists under that key; for example, "Retention Days" with no entry comes back as
    ''' "Retention Days".
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String

        Dim strNew As String = stroriginal
        Dim strTemp As String = resources.GetString(stroriginal)

        If Not strTemp Is Nothing Then
            strNew = strTemp
        End If


        Return strNew


    End Function

#End Region

#End Region

#Region "Member Variables - Dirty Flags"

    Private mCapitalizeCardholderNames As Boolean
    Private mSynchronizeClocks As Boolean
    Private mRequireOnlineForRemoveCard As Boolean
    Private mMaxLiveEvents As Integer
    Private mGeneratePINMaxValue As Integer
    Private mMaxTransactions As Integer
    ''' <summary>
    ''' Keeps the retention choice as a plain Integer of days. The MaxDaysRetention property
    ''' converts it to and from enumRetentionDays: Days_90 is stored as 90, and the starting 0 reads
    ''' back as MaxFIFO.
    ''' </summary>
    Private mMaxDaysRetention As Integer

    Private mCapitalizeCardholderNamesID As String
    Private mSynchronizeClocksID As String
    Private mMaxLiveEventsID As String
    Private mGeneratePINMaxValueID As String
    Private mMaxTransactionsID As String
    Private mMaxDaysRetentionID As String
    Private mRequireOnlineForRemoveCardID As String

    ''' <summary>
    ''' One flag per option property, set to True by that property's setter and set back to False
    ''' only by ClearDirtyFlags.
    ''' </summary>
    Private mCapitalizeCardholderNamesIsDirty As Boolean
    Private mSynchronizeClocksIsDirty As Boolean
    Private mMaxLiveEventsIsDirty As Boolean
    Private mGeneratePINMaxValueIsDirty As Boolean
    Private mMaxTransactionsIsDirty As Boolean
    Private mMaxDaysRetentionIsDirty As Boolean
    Private mRequireOnlineForRemoveCardIDIsDirty As Boolean

    ''' <summary>
    ''' Enum fields start at 0, so a new instance reads VeryWeak here, Days_0 ("Never") for password
    ''' change, Never for the inactivity timer and Browser_Default for the browser.
    ''' </summary>
    Private mMinimumPasswordLevel As PasswordComplexibility
    Private mMinimumPasswordLevelID As String
    Private mPasswordChangeFrequencyID As String
    Private mPasswordChangeFrequency As PasswordChangeFrequency
    Private mInactivityTimeID As String
    Private mMinimumPasswordLevelIsDirty As Boolean
    Private mPasswordChangeFrequencyIsDirty As Boolean


    Private mInactivityTimer As InactivityTimer
    Private mInactivityTimerIsDirty As Boolean

    Private mPreferredBrowserID As String
    Private mPreferredBrowser As AdvancedOptions.enumBrowser
    Private mPreferredBrowserIsDirty As Boolean


#End Region

#Region "Properties"


#Region "Capitalize Cardholder Names"

    <Category("Cardholder"), _
    Description("Option for requiring Capital First and Last Names."), _
    ZenreRix.PropertyOrder(2), _
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    DisplayName("Capitalize Cardholder Names")> _
    Public Property CapitalizeCardholderNames() As Boolean
        Get
            Return mCapitalizeCardholderNames
        End Get
        Set(ByVal value As Boolean)
            ' Assigning marks the property dirty even when the new value equals the old one.
            mCapitalizeCardholderNames = value
            mCapitalizeCardholderNamesIsDirty = True
        End Set
    End Property

#End Region

#Region "Generate PIN Max Length"

    ''' <summary>
    ''' The 1 to 15 range is enforced by the grid's PropertyValidatorMinMax attribute, not by the
    ''' setter, so a value assigned from code is stored as given.
    ''' </summary>
    <Category("Cardholder"), _
        Description("The length of the PIN that is generated."), _
        ZenreRix.PropertyOrder(3), _
        RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 1, 15), _
        RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit"), _
        ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
        DisplayName("Generate PIN")> _
    Public Property GeneratePINMaxValue() As Integer
        Get
            Return mGeneratePINMaxValue
        End Get
        Set(ByVal value As Integer)
            mGeneratePINMaxValue = value
            mGeneratePINMaxValueIsDirty = True
        End Set
    End Property

#End Region

#Region "Live Events Max Events"

    ''' <summary>
    ''' Shares the display name "Maximum Events" with MaxTransactions; only the categories Live
    ''' Events and Database tell them apart in the grid.
    ''' </summary>
    <Category("Live Events"), _
    Description("The maximum number of events shown in Live Events grid."), _
    ZenreRix.PropertyOrder(9), _
    RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 100, 100000), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    DisplayName("Maximum Events")> _
    Public Property MaxLiveEvents() As Integer
        Get
            Return mMaxLiveEvents
        End Get
        Set(ByVal value As Integer)
            mMaxLiveEvents = value
            mMaxLiveEventsIsDirty = True
        End Set
    End Property

#End Region

#Region "History Max Transactions"

    ''' <summary>
    ''' The upper bound is Integer.MaxValue, so in practice only the 1000 minimum limits what the
    ''' grid accepts.
    ''' </summary>
    <Category("Database"), _
    Description("The maximum number of events stored in the Message table."), _
    ZenreRix.PropertyOrder(7), _
    RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 1000, Integer.MaxValue), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit"), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    DisplayName("Maximum Events")> _
    Public Property MaxTransactions() As Integer
        Get
            Return mMaxTransactions
        End Get
        Set(ByVal value As Integer)
            mMaxTransactions = value
            mMaxTransactionsIsDirty = True
        End Set
    End Property

#End Region

#Region "Max Days Retention"

    <Category("Database"), _
    Description("The maximum number of days to keep events stored in the Message table.  Messages older than today minus the number of retention days are permanenly deleted."), _
    ZenreRix.PropertyOrder(8), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    TypeConverter(GetType(EnumDescriptionAttribute)), _
    DisplayName("Retention Days")> _
    Public Property MaxDaysRetention() As enumRetentionDays
        Get
            Return mMaxDaysRetention
        End Get
        Set(ByVal value As enumRetentionDays)
            mMaxDaysRetention = value
            mMaxDaysRetentionIsDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Values are day counts, with months taken as 30 days and years as 365: Months_4 = 4 × 30 =
    ''' 120 and Years_3 = 3 × 365 = 1095. MaxFIFO is 0, which is also the starting value.
    ''' </summary>
    Public Enum enumRetentionDays
        <Description("Use Max FIFO")> MaxFIFO = 0
        <Description("30 Days")> Days_30 = 30
        <Description("60 Days")> Days_60 = 60
        <Description("90 Days")> Days_90 = 90
        <Description("4 Months")> Months_4 = 120
        <Description("5 Months")> Months_5 = 150
        <Description("6 Months")> Months_6 = 180
        <Description("1 Year")> Years_1 = 365
        <Description("2 Years")> Years_2 = 730
        <Description("3 Years")> Years_3 = 1095
        <Description("4 Years")> Years_4 = 1460
        <Description("5 Years")> Years_5 = 1825
    End Enum
#End Region

#Region "Require Controllers Online"

    ''' <summary>
    ''' Its dirty flag is mRequireOnlineForRemoveCardIDIsDirty, which IsPropertyDirty returns for
    ''' the key "RequireOnlineForRemoveCard".
    ''' </summary>
    <Category("Cardholder"), _
    Description("Option for requiring Controllers to be online for card removal."), _
    ZenreRix.PropertyOrder(4), _
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    DisplayName("Require Controllers Online")> _
    Public Property RequireOnlineForRemoveCard() As Boolean
        Get
            Return mRequireOnlineForRemoveCard
        End Get
        Set(ByVal value As Boolean)
            mRequireOnlineForRemoveCard = value
            mRequireOnlineForRemoveCardIDIsDirty = True
        End Set
    End Property

#End Region

#Region "Minimum Password Level"

    <Category("Passwords"), _
    Description("The minimum password level for all logins."), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    ZenreRix.PropertyOrder(10), _
    System.ComponentModel.TypeConverter(GetType(EnumDescriptionAttribute)), _
    DisplayName("Minimum Password Level")> _
    Public Property MinimumPasswordLevel() As PasswordComplexibility
        Get
            Return mMinimumPasswordLevel
        End Get
        Set(ByVal value As PasswordComplexibility)
            mMinimumPasswordLevel = value
            mMinimumPasswordLevelIsDirty = True
        End Set
    End Property

#End Region

#Region "Password Change Frequency"

    ''' <summary>
    ''' Carries the same PropertyOrder, 10, as MinimumPasswordLevel.
    ''' </summary>
    <Category("Passwords"), _
Description("The frequency of password change notifications."), _
ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
ZenreRix.PropertyOrder(10), _
System.ComponentModel.TypeConverter(GetType(EnumDescriptionAttribute)), _
DisplayName("Require Password Change")> _
    Public Property PasswordFrequency() As PasswordChangeFrequency
        Get
            Return mPasswordChangeFrequency
        End Get
        Set(ByVal value As PasswordChangeFrequency)
            mPasswordChangeFrequency = value
            mPasswordChangeFrequencyIsDirty = True
        End Set
    End Property

#End Region

#Region "Inactivity Timer"

    ''' <summary>
    ''' Has the lowest PropertyOrder of the options; the enum values are minutes of inactivity.
    ''' </summary>
    <Category("Auto Logout"), _
    Description("The amount of time with no activity for this application to exit."), _
    ZenreRix.PropertyOrder(1), _
        ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.TypeConverter(GetType(EnumDescriptionAttribute)), _
    DisplayName("Inactivity Timer")> _
    Public Property InactivityTime() As InactivityTimer
        Get
            Return mInactivityTimer
        End Get
        Set(ByVal value As InactivityTimer)
            mInactivityTimer = value
            mInactivityTimerIsDirty = True
        End Set
    End Property

#End Region

#Region "Browser Preference"

    <Category("Controllers"), _
        Description("The preferred browser for controllers that have a web interface.  If the selected browser cannot be found, the default browser will be used."), _
        ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
        ZenreRix.PropertyOrder(5), _
        System.ComponentModel.TypeConverter(GetType(EnumDescriptionAttribute)), _
        DisplayName("Browser Preference")> _
    Public Property PreferredBrowser() As AdvancedOptions.enumBrowser
        Get
            Return mPreferredBrowser
        End Get
        Set(ByVal value As AdvancedOptions.enumBrowser)
            mPreferredBrowser = value
            mPreferredBrowserIsDirty = True
        End Set
    End Property

#End Region

#Region "Synchronize Time"

    <Category("Controllers"), _
    Description("Option for synchronizing controller time daily at 01:00 am."), _
    ZenreRix.PropertyOrder(6), _
    TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    ZenreRix.PropertyAttributesProvider("DynamicDisabler"), _
    DisplayName("Daily clock synchronization")> _
    Public Property SynchronizeClocks() As Boolean
        Get
            Return mSynchronizeClocks
        End Get
        Set(ByVal value As Boolean)
            mSynchronizeClocks = value
            mSynchronizeClocksIsDirty = True
        End Set
    End Property

#End Region

#End Region

#Region "Enumerations - ALBEDEX Specific"

    ''' <summary>
    ''' Numbered 0 to 4 in rising strength, so a larger value means a stricter minimum.
    ''' </summary>
    Public Enum PasswordComplexibility
        <Description("Very Weak (0% - 19%)")> VeryWeak = 0
        <Description("Weak (20% - 39%)")> Weak = 1
        <Description("Good (40% - 59%)")> Good = 2
        <Description("Strong (60% - 79%)")> Strong = 3
        <Description("Very Strong (80% - 100%)")> VeryStrong = 4
    End Enum

    ''' <summary>
    ''' Values are days between required changes, with 0 meaning never and months counted as 30 days
    ''' (Months_6 = 6 × 30 = 180).
    ''' </summary>
    Public Enum PasswordChangeFrequency
        <Description("Never")> Days_0 = 0
        <Description("30 Days")> Days_30 = 30
        <Description("60 Days")> Days_60 = 60
        <Description("90 Days")> Days_90 = 90
        <Description("4 Months")> Months_4 = 120
        <Description("5 Months")> Months_5 = 150
        <Description("6 Months")> Months_6 = 180
        <Description("1 Year")> Years_1 = 365
    End Enum

    ''' <summary>
    ''' Values are minutes without activity before exit; 0 turns the timer off.
    ''' </summary>
    Public Enum InactivityTimer
        <Description("Never")> Never = 0
        <Description("5 Minutes")> Minutes_5 = 5
        <Description("10 Minutes")> Minutes_10 = 10
        <Description("15 Minutes")> Minutes_15 = 15
        <Description("20 Minutes")> Minutes_20 = 20
        <Description("30 Minutes")> Minutes_30 = 30
        <Description("45 Minutes")> Minutes_45 = 45
        <Description("1 hour")> Minutes_60 = 60
    End Enum


    ''' <summary>
    ''' No explicit values, so the members number 0 to 5 in order; Browser_Default is 0 and is what
    ''' a new instance holds.
    ''' </summary>
    Public Enum enumBrowser
        <Description("Default")> Browser_Default
        <Description("Chrome")> Browser_Chrome
        <Description("Firefox")> Browser_Firefox
        <Description("Microsoft Edge")> Browser_MicrosoftEdge
        <Description("Microsoft Internet Explorer")> Browser_MicrosoftInternetExplorer
        <Description("Opera")> Browser_Opera
    End Enum

#End Region

End Class
