' Holds the photo recall display and tooltip settings and controls how a property grid shows them.
' Each editable property carries its category, description and display name as attributes, and
' names DynamicDisabler as its attribute provider. DynamicDisabler hides advanced entries unless
' mbAdvanced is set and makes every property except Enabled read-only while Enabled is False. It
' also replaces the grid text with localized strings. TranslateDisplayName looks that text up as a
' key in the assembly's string resources and keeps the English text when no entry exists.
Imports System.ComponentModel
Imports System.Resources
Imports ZenreRix

<Serializable()> <TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
    <ApplicationDeveloper("John Sample", "Example Software Ltd.")> _
    Public Class PhotoRecallOption

    ''' <summary>
    ''' Default ID string, used until the setter replaces it; the property is hidden from the grid
    ''' and marked read-only there.
    ''' </summary>
    Private mPhotoRecallOptionID As String = "4ed5399a-52bc-4add-1260-d10d2a86638e"

    Private mShowAtStartup As Boolean
    Private mEnabled As Boolean
    Private mShowToolTipOnHover As Boolean
    Private mShowToolTipOnMouseClick As Boolean
    Private mShowToolTipImage As Boolean
    Private mThumbNailSize As enumThumbNailSize
    Private mUseDeviceTypeFilters As Boolean
    Private mFollowLiveEventFilter As Boolean
    Private mPhotoConfiguration As CardPhotoConfigration
    Private mTransactionDisplayType As enumTransactionType
    ''' <summary>
    ''' Read by DynamicDisabler: properties whose attributes flag them as advanced are shown only
    ''' while this is True. It is public and starts False.
    ''' </summary>
    Public mbAdvanced As Boolean = False
    ''' <summary>
    ''' One ResourceManager serves all instances and reads the Res_Strings resources embedded in
    ''' this assembly; its keys are the English grid texts.
    ''' </summary>
    Private Shared resources As ResourceManager = New _
        ResourceManager("ALBEDEX.Res_Strings", Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' The Description texts give each member a readable grid text; the members take values 0, 1
    ''' and 2 in declaration order, so an unset size is Small.
    ''' </summary>
    Public Enum enumThumbNailSize
        <Description("Small")> Small
        <Description("Medium")> Medium
        <Description("Large")> Large
    End Enum

    ''' <summary>
    ''' Chooses which transactions show a photo; AllTransactions has value 0, so it is what an unset
    ''' field holds.
    ''' </summary>
    Public Enum enumTransactionType
        <Description("All Transactions")> AllTransactions
        <Description("Access Granted")> AccessGranted
        <Description("Access Denied")> AccessDenied
    End Enum

    <Browsable(False)> _
        <[ReadOnly](True)> _
    Public Property PhotoRecallOptionID() As String
        Get
            Return mPhotoRecallOptionID
        End Get
        Set(ByVal Value As String)
            mPhotoRecallOptionID = Value
        End Set
    End Property

    ''' <summary>
    ''' DynamicDisabler never makes this property read-only, so it stays editable even while False.
    ''' </summary>
    <Category("Display Options")> _
    <Description("Enables the Photo Recall feature.")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
<DisplayName("Enabled")> _
    <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
    Public Property Enabled() As Boolean
        Get
            Return mEnabled
        End Get
        Set(ByVal Value As Boolean)
            mEnabled = Value
        End Set
    End Property

    <Category("Display Options")> _
    <Description("Shows the Photo Recall filmstrip at application startup.")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("Show at Startup")> _
    <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
    Public Property ShowAtStartup() As Boolean
        Get
            Return mShowAtStartup
        End Get
        Set(ByVal Value As Boolean)
            mShowAtStartup = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same grid pattern as the other properties: category, description and display
    ''' name act as English resource keys that DynamicDisabler translates.
    ''' </summary>
    <Category("Display Options")> _
        <Description("Use Device Type settings at each reader to control photo display.  Default is to display photos from all readers.")> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <DisplayName("Use Device Type Filters")> _
        <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
        Public Property UseDeviceTypeFilters() As Boolean
        Get
            Return mUseDeviceTypeFilters
        End Get
        Set(ByVal Value As Boolean)
            mUseDeviceTypeFilters = Value
        End Set
    End Property

    <Category("Display Options")> _
        <Description("Process only transactions that show in the filtered Live Events view.")> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <DisplayName("Follow Live Event Filter")> _
        <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
        Public Property FollowLiveEventFilter() As Boolean
        Get
            Return mFollowLiveEventFilter
        End Get
        Set(ByVal Value As Boolean)
            mFollowLiveEventFilter = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the grid while Enabled is False, like every property except Enabled.
    ''' </summary>
    <Category("Display Options")> _
        <Description("The photo layout configuration to display in the filmstrip.")> _
        <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("Layout")> _
        <TypeConverter(GetType(EnumDescriptionAttribute))> _
        Public Property PhotoConfiguration() As CardPhotoConfigration
        Get
            Return mPhotoConfiguration
        End Get
        Set(ByVal Value As CardPhotoConfigration)
            mPhotoConfiguration = Value
        End Set
    End Property

    <Category("Display Options")> _
         <Description("The type of transactions that display a photo.")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("Transaction Type")> _
         <TypeConverter(GetType(EnumDescriptionAttribute))> _
         Public Property TransactionDisplayType() As enumTransactionType
        Get
            Return mTransactionDisplayType
        End Get
        Set(ByVal Value As enumTransactionType)
            mTransactionDisplayType = Value
        End Set
    End Property

#Region " ToolTip Options "

    ''' <summary>
    ''' The three tooltip flags are independent of each other; only ShowToolTipImage affects another
    ''' property, ThumbNailSize.
    ''' </summary>
    <Category("Tooltip Options")> _
        <Description("Shows the tooltip on mouse hover for the selected photo.")> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <DisplayName("Show on Mouse Hover")> _
        <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
        Public Property ShowToolTipOnHover() As Boolean
        Get
            Return mShowToolTipOnHover
        End Get
        Set(ByVal Value As Boolean)
            mShowToolTipOnHover = Value
        End Set
    End Property

    <Category("Tooltip Options")> _
            <Description("Shows the tooltip on mouse click for the selected photo.")> _
            <PropertyAttributesProvider("DynamicDisabler")> _
            <DisplayName("Show on Mouse Click")> _
            <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
        Public Property ShowToolTipOnMouseClick() As Boolean
        Get
            Return mShowToolTipOnMouseClick
        End Get
        Set(ByVal Value As Boolean)
            mShowToolTipOnMouseClick = Value
        End Set
    End Property

    ''' <summary>
    ''' Turning this off makes ThumbNailSize read-only in the grid, but its stored value is kept.
    ''' </summary>
    <Category("Tooltip Options")> _
        <Description("Shows a thumbnail of the photo inside the tooltip.")> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <DisplayName("Show Thumbnail")> _
        <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
        Public Property ShowToolTipImage() As Boolean
        Get
            Return mShowToolTipImage
        End Get
        Set(ByVal Value As Boolean)
            mShowToolTipImage = Value
        End Set
    End Property

    ''' <summary>
    ''' Editable only while both Enabled and ShowToolTipImage are True.
    ''' </summary>
    <Category("Tooltip Options")> _
        <Description("The size of the thumbnail to display in the tooltip.")> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <DisplayName("ThumbNail Size")> _
        <TypeConverter(GetType(EnumDescriptionAttribute))> _
        Public Property ThumbNailSize() As enumThumbNailSize
        Get
            Return mThumbNailSize
        End Get
        Set(ByVal Value As enumThumbNailSize)
            mThumbNailSize = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' The grid calls this for each property. The Enabled rule and the ThumbNailSize rule are
    ''' combined, so either one can make ThumbNailSize read-only.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)

        ' Only advanced properties change visibility here; the others keep whatever IsBrowsable
        ' value the grid supplied.
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced

        ' Enabled must stay editable, or the feature could not be switched back on from the grid.
        ' While it is False, everything else is read-only. Thumbnail size is editable only when
        ' the tooltip shows a thumbnail.
        If attbr.Name <> "Enabled" Then
            ' Example: with Enabled True and ShowToolTipImage False, ThumbNailSize is read-only
            ' and ShowToolTipImage is editable; with Enabled False, both are read-only.
            attbr.IsReadOnly = Not Enabled OrElse (attbr.Name = "ThumbNailSize" AndAlso Not ShowToolTipImage)
        End If
        ' Hidden properties skip the three resource lookups.
        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' GetString returns Nothing for a key that has no resource entry, so untranslated text falls
    ''' back to the attribute's English text.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim strTranslated As String = resources.GetString(stroriginal)

        If strTranslated Is Nothing Then
            Return stroriginal
        Else
            Return strTranslated
        End If
    End Function

End Class
