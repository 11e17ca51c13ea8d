' Holds the Situation Manager configuration record and exposes each of its fields as a property
' for a property grid. Attributes on each property set its category, display order, converter and
' validator. Every property reads and writes the private msData record. Setters raise the
' inherited mbDirty flag and, on every property except the primary key, mbAudit. The grid reaches
' DynamicDisabler through the PropertyAttributesProvider attribute on every property; it hides
' advanced rows, sets read-only state from the enable switches, forces some dependent values and
' swaps labels for resource translations. ParamString flattens the record into a fixed positional
' list, and NewPrimaryKey gives the record a fresh GUID key.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports RenbeTra.SmartPropertyGrid
Imports System.ComponentModel
Imports ZenreRix

<Serializable(), TypeConverter(GetType(PropertiesDeluxeTypeConverter)), ApplicationDeveloper("Jane Example", "Example Software")> _
Public Class cSituationManager
    Inherits ObjectBase

    ''' <summary>
    ''' Read by DynamicDisabler: while False, any row flagged advanced is hidden from the grid. Only
    ''' SituationManagerID carries AdvancedProperty(True). Set this to True before the grid asks for
    ''' attributes if the key should be visible.
    ''' </summary>
    Public mbAdvanced As Boolean = False

#Region "Enumerator Definitions"

    ''' <summary>
    ''' Each member's numeric value equals its length in minutes, so a stored value converts
    ''' directly: Minute120 = 120 is shown as 2 hours, and Minute1440 = 1440 as 24 hours. Never is
    ''' 0. The values are not contiguous, so do not step through them by index or cast arbitrary
    ''' integers into this type.
    ''' </summary>
    Public Enum enumGlobalIgnoreEventTime
        <Description("Never")> [Never] = 0
        <Description("1 minute")> Minute1 = 1
        <Description("5 minutes")> Minute5 = 5
        <Description("10 minutes")> Minute10 = 10
        <Description("15 minutes")> Minute15 = 15
        <Description("30 minutes")> Minute30 = 30
        <Description("45 minutes")> Minute45 = 45
        <Description("1 hour")> Minute60 = 60
        <Description("2 hours")> Minute120 = 120
        <Description("4 hours")> Minute240 = 240
        <Description("8 hours")> Minute480 = 480
        <Description("12 hours")> Minute720 = 720
        <Description("24 hours")> Minute1440 = 1440
    End Enum
    ''' <summary>
    ''' Stored in GlobalLockType and emitted by ParamString as its number (0 to 2), so renumbering
    ''' members changes the values ParamString produces. The descriptions tell Lockout, with REX
    ''' enabled, apart from Lockdown, with REX disabled.
    ''' </summary>
    Public Enum enumGlobalLockType
        <Description("Lock")> [Lock] = 0
        <Description("Lockout (No Access, REX enabled)")> Lockout = 1
        <Description("Lockdown (No Access, REX disabled)")> LockDown = 2
    End Enum
    ''' <summary>
    ''' DynamicDisabler forces GlobalResetType to Latched (0) whenever GlobalHardwareControl is
    ''' HardwareHasPrecedence. In the grid, Momentary therefore survives only while software has
    ''' precedence.
    ''' </summary>
    Public Enum enumGlobalResetType
        <Description("Latched")> Latched = 0
        <Description("Momentary")> Momentary = 1
    End Enum
    ''' <summary>
    ''' The user picks this only when both global lock and global unlock are enabled. When exactly
    ''' one is on, DynamicDisabler overwrites the choice: lock alone gives GlobalLockHasPrecedence
    ''' (1), and unlock alone gives GlobalUnlockHasPrecedence (0).
    ''' </summary>
    Public Enum enumPrecedence
        <Description("Global Unlock Has Precedence")> GlobalUnlockHasPrecedence = 0
        <Description("Global Lock Has Precedence")> GlobalLockHasPrecedence = 1
    End Enum
    ''' <summary>
    ''' Decides whether GlobalResetType can be chosen. With HardwareHasPrecedence (0),
    ''' DynamicDisabler pins the reset type to Latched and makes that row read-only.
    ''' </summary>
    Public Enum enumGlobalHardwareControl
        <Description("Hardware Has Precedence")> HardwareHasPrecedence = 0
        <Description("Software Has Precedence")> SoftwareHasPrecedence = 1
    End Enum

#End Region

#Region " Sort ID Definitions "
    ''' <summary>
    ''' Display positions passed to PropertyOrder. Each level uses a run of five values (Enable,
    ''' Description, Global Trigger, Ignore Override, Icon) that starts at 19 + 5 × (level − 1):
    ''' Level 3 runs 29 to 33 and Level 5 runs 39 to 43. The General properties pass the literals 0
    ''' to 7 instead of these names, so changing sortEnabled through sortPassword does not move
    ''' them.
    ''' </summary>
    Private Const sortEnabled As Integer = 0
    Private Const sortSysAdminOnly As Integer = 1
    Private Const sortEnableGlobalMacro As Integer = 2
    Private Const sortEnableSystemCalendar As Integer = 3
    Private Const sortRequireNotes As Integer = 4
    Private Const sortNotesLength As Integer = 5
    Private Const sortRequirePassword As Integer = 6
    Private Const sortPassword As Integer = 7
    ''' <summary>
    ''' In Global Configuration, the two enable switches and their ignore-override flags come first
    ''' (8 to 11). Lock type, precedence, hardware control, reset type and event age follow (12 to
    ''' 16), then the trigger IDs.
    ''' </summary>
    Private Const sortGlobalUnlockEnabled As Integer = 8
    Private Const sortGlobalUnlockIgnoreOverride As Integer = 9
    Private Const sortGlobalLockEnabled As Integer = 10
    Private Const sortGlobalLockIgnoreOverride As Integer = 11
    Private Const sortGlobalLockType As Integer = 12
    Private Const sortGlobalPrecedence As Integer = 13
    Private Const sortGlobalHardwareControl As Integer = 14
    Private Const sortGlobalResetType As Integer = 15
    Private Const sortGlobalIgnoreEventTime As Integer = 16
    Private Const sortGlobalRestoreGlobalLinkID As Integer = 17
    Private Const sortGlobalUnlockGlobalLinkID As Integer = 18
    Private Const sortGlobalLockGlobalLinkID As Integer = 19
    Private Const sortEnableLevel1 As Integer = 19
    Private Const sortDescriptionLevel1 As Integer = 20
    Private Const sortLevel1GlobalLinkID As Integer = 21
    Private Const sortLevel1IgnoreOverride As Integer = 22
    Private Const sortIcon1 As Integer = 23
    Private Const sortEnableLevel2 As Integer = 24
    Private Const sortDescriptionLevel2 As Integer = 25
    Private Const sortLevel2GlobalLinkID As Integer = 26
    Private Const sortLevel2IgnoreOverride As Integer = 27
    Private Const sortIcon2 As Integer = 28
    Private Const sortEnableLevel3 As Integer = 29
    Private Const sortDescriptionLevel3 As Integer = 30
    Private Const sortLevel3GlobalLinkID As Integer = 31
    Private Const sortLevel3IgnoreOverride As Integer = 32
    Private Const sortIcon3 As Integer = 33
    Private Const sortEnableLevel4 As Integer = 34
    Private Const sortDescriptionLevel4 As Integer = 35
    Private Const sortLevel4GlobalLinkID As Integer = 36
    Private Const sortLevel4IgnoreOverride As Integer = 37
    Private Const sortIcon4 As Integer = 38
    Private Const sortEnableLevel5 As Integer = 39
    Private Const sortDescriptionLevel5 As Integer = 40
    Private Const sortLevel5GlobalLinkID As Integer = 41
    Private Const sortLevel5IgnoreOverride As Integer = 42
    Private Const sortIcon5 As Integer = 43
    ''' <summary>
    ''' The key sorts last. It is also advanced, so it only appears while mbAdvanced is True.
    ''' </summary>
    Private Const sortSituationManagerID As Integer = 44
#End Region

    ''' <summary>
    ''' Backing record for every property and the only source ParamString reads. No property keeps a
    ''' value anywhere else, so replacing msData replaces the whole state.
    ''' </summary>
    Dim msData As ALBEDEX.sSituationManager

    ''' <summary>
    ''' Shared by all instances. Looks up translated text in the Res_Strings resource of this
    ''' assembly, keyed by the English label text, and is used only by TranslateDisplayName.
    ''' </summary>
    Private Shared resources As System.Resources.ResourceManager = New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' Creates a fresh backing record; call NewPrimaryKey to give the new object its key.
    ''' </summary>
    Public Sub New()
        msData = New sSituationManager()
        mClassName = "SituationManager"
    End Sub
    ''' <summary>
    ''' Wraps a record supplied by the caller instead of building one, and sets the same class name
    ''' as the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal sData As ALBEDEX.sSituationManager)
        msData = sData
        mClassName = "SituationManager"
    End Sub
    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub
#Region " Public Primary Key Properties "
    ''' <summary>
    ''' Read-only in the grid and hidden unless mbAdvanced is True. The setter raises mbDirty only
    ''' on a real change, and unlike every other setter in this class it never raises mbAudit.
    ''' </summary>
    <[ReadOnly](True), AdvancedProperty(True), PropertyOrder(sortSituationManagerID)> _
    <MergableProperty(False), DescriptionAttribute("The Global Unique Identifier (GUID) for the Situation Manager.")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property SituationManagerID() As String
        Get
            Return msData.SituationManagerID
        End Get
        Set(ByVal Value As String)
            If msData.SituationManagerID <> Value Then
                msData.SituationManagerID = Value
                mbDirty = True
            End If
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Master switch. While it is False, DynamicDisabler makes every other row read-only; the finer
    ''' per-feature rules apply only while it is True. Like the other General setters, it raises its
    ''' flags only when the value actually changes, so re-assigning the same value leaves mbDirty
    ''' and mbAudit untouched.
    ''' </summary>
    <Category("General"), DisplayName("Enabled"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(0)> _
    <DescriptionAttribute("Enables Situation Manager functions."), PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Falls to Case Else in DynamicDisabler, so only the master Enabled switch limits editing it.
    ''' The same holds for EnableGlobalMacro and EnableSystemCalendar.
    ''' </summary>
    <Category("General"), DisplayName("System Administrator Only"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(1)> _
    <DescriptionAttribute("Situation Manager functions are only shown to System Administrator logins."), PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> Public Property SysAdminOnly() As Boolean
        Get
            Return msData.SysAdminOnly
        End Get
        Set(ByVal Value As Boolean)
            If msData.SysAdminOnly <> Value Then
                msData.SysAdminOnly = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change-checked: assigning the current value again raises neither flag.
    ''' </summary>
    <Category("General"), DisplayName("Enable GlobalMacro"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(2)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DescriptionAttribute("Enables Global Macros that can control Situation Manager."), DefaultValue(False)> _
    Public Property EnableGlobalMacro() As Boolean
        Get
            Return msData.EnableGlobalMacro
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableGlobalMacro <> Value Then
                msData.EnableGlobalMacro = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change-checked like its neighbours; nothing in DynamicDisabler depends on its value.
    ''' </summary>
    <Category("General"), DisplayName("Enable System Calendar"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(3)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DescriptionAttribute("Enables System Calendar to control Situation Manager."), DefaultValue(False)> _
    Public Property EnableSystemCalendar() As Boolean
        Get
            Return msData.EnableSystemCalendar
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableSystemCalendar <> Value Then
                msData.EnableSystemCalendar = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' With Enabled True, NotesLength is editable only while this is True. Turning it off keeps the
    ''' stored NotesLength, and ParamString still emits it.
    ''' </summary>
    <Category("General"), DisplayName("Require Notes"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(4)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("Requires the operator to enter a note why the Situation Manager is being changed."), DefaultValue(False)> _
    Public Property RequireNotes() As Boolean
        Get
            Return msData.RequireNotes
        End Get
        Set(ByVal Value As Boolean)
            If msData.RequireNotes <> Value Then
                msData.RequireNotes = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The 2 to 128 range applies to grid edits through PropertyValidatorMinMax; the setter stores
    ''' whatever integer code assigns. Callers that set this from code must keep it in that range
    ''' themselves. Editable only while RequireNotes is True.
    ''' </summary>
    <Category("General"), DisplayName("Notes Length"), PropertyOrder(5)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("Requires the operator to enter a note of this length in characters."), PropertyValidator(GetType(PropertyValidatorMinMax), 2, 128), PropertyFeel("trackbaredit")> _
    Public Property NotesLength() As Integer
        Get
            Return msData.NotesLength
        End Get
        Set(ByVal Value As Integer)
            If msData.NotesLength <> Value Then
                msData.NotesLength = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Controls the Password row: with Enabled True, Password can be edited only while this is
    ''' True. The stored password is kept either way.
    ''' </summary>
    <Category("General"), DisplayName("Require Password"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(6)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("Requires the operator to enter the Situation Manager password."), DefaultValue(False)> _
    Public Property RequirePassword() As Boolean
        Get
            Return msData.RequirePassword
        End Get
        Set(ByVal Value As Boolean)
            If msData.RequirePassword <> Value Then
                msData.RequirePassword = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The masking from PropertyPasswordLook affects display only. The setter assigns the value
    ''' unchanged, and ParamString emits it as its eighth value, next to the other fields.
    ''' </summary>
    <Category("General"), DisplayName("Password"), PropertyOrder(7)> _
    <PropertyLook(GetType(PropertyPasswordLook)), PropertyAttributesProvider("DynamicDisabler")> _
    <DescriptionAttribute("The Situation Manager password that must be entered prior to execution.")> _
    Public Property Password() As String
        Get
            Return msData.Password
        End Get
        Set(ByVal Value As String)
            If msData.Password <> Value Then
                msData.Password = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Level 1's switch controls the Description, Global Trigger, Icon and Ignore Override rows of
    ''' Level 1 Configuration in DynamicDisabler. The sort constants place those rows at 19 to 23.
    ''' It also decides whether the IconLevel1 getter returns the image.
    ''' </summary>
    <Category("Level 1 Configuration"), DisplayName("Enabled"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(sortEnableLevel1)> _
    <DescriptionAttribute("Enables the display and configuration of Level 1."), PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> Public Property EnableLevel1() As Boolean
        Get
            Return msData.EnableLevel1
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableLevel1 <> Value Then
                msData.EnableLevel1 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same control for Level 2, whose rows sort at 24 to 28. Change-checked like the other enable
    ''' switches.
    ''' </summary>
    <Category("Level 2 Configuration"), DisplayName("Enabled"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(sortEnableLevel2)> _
    <DescriptionAttribute("Enables the display and configuration of Level 2."), PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> Public Property EnableLevel2() As Boolean
        Get
            Return msData.EnableLevel2
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableLevel2 <> Value Then
                msData.EnableLevel2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same control for Level 3 (rows 29 to 33), and it also governs what IconLevel3 returns.
    ''' </summary>
    <Category("Level 3 Configuration"), DisplayName("Enabled"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(sortEnableLevel3)> _
    <DescriptionAttribute("Enables the display and configuration of Level 3."), PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> Public Property EnableLevel3() As Boolean
        Get
            Return msData.EnableLevel3
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableLevel3 <> Value Then
                msData.EnableLevel3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same control for Level 4 (rows 34 to 38).
    ''' </summary>
    <Category("Level 4 Configuration"), DisplayName("Enabled"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(sortEnableLevel4)> _
    <DescriptionAttribute("Enables the display and configuration of Level 4."), PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> Public Property EnableLevel4() As Boolean
        Get
            Return msData.EnableLevel4
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableLevel4 <> Value Then
                msData.EnableLevel4 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same control for Level 5 (rows 39 to 43).
    ''' </summary>
    <Category("Level 5 Configuration"), DisplayName("Enabled"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(sortEnableLevel5)> _
    <DescriptionAttribute("Enables the display and configuration of Level 5."), PropertyAttributesProvider("DynamicDisabler")> _
    <DefaultValue(False)> Public Property EnableLevel5() As Boolean
        Get
            Return msData.EnableLevel5
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableLevel5 <> Value Then
                msData.EnableLevel5 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Change-checked. Read-only in the grid while EnableLevel1 is False, but the stored text is
    ''' kept and still emitted by ParamString.
    ''' </summary>
    <Category("Level 1 Configuration"), MergableProperty(False), PropertyOrder(sortDescriptionLevel1)> _
    <DisplayName("Description"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The description of Level 1. Maximum length is 20 characters.")> _
    Public Property DescriptionLevel1() As String
        Get
            Return msData.DescriptionLevel1
        End Get
        Set(ByVal Value As String)
            If msData.DescriptionLevel1 <> Value Then
                msData.DescriptionLevel1 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as DescriptionLevel1, controlled by EnableLevel2.
    ''' </summary>
    <Category("Level 2 Configuration"), MergableProperty(False), PropertyOrder(sortDescriptionLevel2)> _
    <DisplayName("Description"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The description of Level 2. Maximum length is 20 characters.")> _
    Public Property DescriptionLevel2() As String
        Get
            Return msData.DescriptionLevel2
        End Get
        Set(ByVal Value As String)
            If msData.DescriptionLevel2 <> Value Then
                msData.DescriptionLevel2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern, controlled by EnableLevel3.
    ''' </summary>
    <Category("Level 3 Configuration"), MergableProperty(False), PropertyOrder(sortDescriptionLevel3)> _
    <DisplayName("Description"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The description of Level 3. Maximum length is 20 characters.")> _
    Public Property DescriptionLevel3() As String
        Get
            Return msData.DescriptionLevel3
        End Get
        Set(ByVal Value As String)
            If msData.DescriptionLevel3 <> Value Then
                msData.DescriptionLevel3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern, controlled by EnableLevel4.
    ''' </summary>
    <Category("Level 4 Configuration"), MergableProperty(False), PropertyOrder(sortDescriptionLevel4)> _
    <DisplayName("Description"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The description of Level 4. Maximum length is 20 characters.")> _
    Public Property DescriptionLevel4() As String
        Get
            Return msData.DescriptionLevel4
        End Get
        Set(ByVal Value As String)
            If msData.DescriptionLevel4 <> Value Then
                msData.DescriptionLevel4 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern, controlled by EnableLevel5.
    ''' </summary>
    <Category("Level 5 Configuration"), MergableProperty(False), PropertyOrder(sortDescriptionLevel5)> _
    <DisplayName("Description"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The description of Level 5. Maximum length is 20 characters.")> _
    Public Property DescriptionLevel5() As String
        Get
            Return msData.DescriptionLevel5
        End Get
        Set(ByVal Value As String)
            If msData.DescriptionLevel5 <> Value Then
                msData.DescriptionLevel5 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter hides the icon by returning Nothing while the level is disabled. The image stays
    ''' in msData and ParamString still emits it, so re-enabling the level brings the old icon back.
    ''' Unlike the text and switch setters, the setter does not compare values, so any assignment
    ''' raises both flags, even one of the same image.
    ''' </summary>
    <Category("Level 1 Configuration"), MergableProperty(False), PropertyOrder(sortIcon1)> _
    <DisplayName("Icon"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Icon for Level 1.")> _
    Public Property IconLevel1() As Image
        Get
            If EnableLevel1 Then
                Return msData.IconLevel1
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            msData.IconLevel1 = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Same hide-while-disabled getter as IconLevel1, controlled by EnableLevel2. The setter is
    ''' unconditional.
    ''' </summary>
    <Category("Level 2 Configuration"), MergableProperty(False), PropertyOrder(sortIcon2)> _
    <DisplayName("Icon"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Icon for Level 2.")> _
    Public Property IconLevel2() As Image
        Get
            If EnableLevel2 Then
                Return msData.IconLevel2
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            msData.IconLevel2 = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing while EnableLevel3 is False; the stored image is untouched.
    ''' </summary>
    <Category("Level 3 Configuration"), MergableProperty(False), PropertyOrder(sortIcon3)> _
    <DisplayName("Icon"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Icon for Level 3.")> _
    Public Property IconLevel3() As Image
        Get
            If EnableLevel3 Then
                Return msData.IconLevel3
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            msData.IconLevel3 = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing while EnableLevel4 is False; the stored image is untouched.
    ''' </summary>
    <Category("Level 4 Configuration"), MergableProperty(False), PropertyOrder(sortIcon4)> _
    <DisplayName("Icon"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Icon for Level 4.")> _
    Public Property IconLevel4() As Image
        Get
            If EnableLevel4 Then
                Return msData.IconLevel4
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            msData.IconLevel4 = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing while EnableLevel5 is False; the stored image is untouched.
    ''' </summary>
    <Category("Level 5 Configuration"), MergableProperty(False), PropertyOrder(sortIcon5)> _
    <DisplayName("Icon"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Icon for Level 5.")> _
    Public Property IconLevel5() As Image
        Get
            If EnableLevel5 Then
                Return msData.IconLevel5
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Image)
            msData.IconLevel5 = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Holds the trigger identifier for Level 1 as a string. This setter and every setter below it
    ''' assign without comparing, so they raise mbDirty and mbAudit even when the value is
    ''' unchanged.
    ''' </summary>
    <Category("Level 1 Configuration"), DisplayName("Global Trigger"), PropertyOrder(sortLevel1GlobalLinkID)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Global Linkage Trigger that will be checked when Situation Manager changes to this level.")> _
    Public Property Level1GlobalLinkID() As String
        Get
            Return msData.Level1GlobalLinkID
        End Get
        Set(ByVal Value As String)
            msData.Level1GlobalLinkID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the grid unless EnableLevel1 is True. The stored flag is kept while the level
    ''' is disabled.
    ''' </summary>
    <Category("Level 1 Configuration"), DisplayName("Ignore Override"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(sortLevel1IgnoreOverride)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("When enabled, all override commands from the UI or Global Linkage are ignored.")> _
    Public Property Level1IgnoreOverride() As Boolean
        Get
            Return msData.Level1IgnoreOverride
        End Get
        Set(ByVal Value As Boolean)
            msData.Level1IgnoreOverride = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Read-only unless EnableLevel2 is True.
    ''' </summary>
    <Category("Level 2 Configuration"), DisplayName("Ignore Override"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(sortLevel2IgnoreOverride)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("When enabled, all override commands from the UI or Global Linkage are ignored.")> _
    Public Property Level2IgnoreOverride() As Boolean
        Get
            Return msData.Level2IgnoreOverride
        End Get
        Set(ByVal Value As Boolean)
            msData.Level2IgnoreOverride = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Read-only unless EnableLevel3 is True.
    ''' </summary>
    <Category("Level 3 Configuration"), DisplayName("Ignore Override"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(sortLevel3IgnoreOverride)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("When enabled, all override commands from the UI or Global Linkage are ignored.")> _
    Public Property Level3IgnoreOverride() As Boolean
        Get
            Return msData.Level3IgnoreOverride
        End Get
        Set(ByVal Value As Boolean)
            msData.Level3IgnoreOverride = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Read-only unless EnableLevel4 is True.
    ''' </summary>
    <Category("Level 4 Configuration"), DisplayName("Ignore Override"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(sortLevel4IgnoreOverride)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("When enabled, all override commands from the UI or Global Linkage are ignored.")> _
    Public Property Level4IgnoreOverride() As Boolean
        Get
            Return msData.Level4IgnoreOverride
        End Get
        Set(ByVal Value As Boolean)
            msData.Level4IgnoreOverride = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Read-only unless EnableLevel5 is True.
    ''' </summary>
    <Category("Level 5 Configuration"), DisplayName("Ignore Override"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyOrder(sortLevel5IgnoreOverride)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("When enabled, all override commands from the UI or Global Linkage are ignored.")> _
    Public Property Level5IgnoreOverride() As Boolean
        Get
            Return msData.Level5IgnoreOverride
        End Get
        Set(ByVal Value As Boolean)
            msData.Level5IgnoreOverride = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Level 2 trigger, editable only while EnableLevel2 is True.
    ''' </summary>
    <Category("Level 2 Configuration"), DisplayName("Global Trigger"), PropertyOrder(sortLevel2GlobalLinkID)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Global Linkage Trigger that will be checked when Situation Manager changes to this level.")> _
    Public Property Level2GlobalLinkID() As String
        Get
            Return msData.Level2GlobalLinkID
        End Get
        Set(ByVal Value As String)
            msData.Level2GlobalLinkID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Level 3 trigger, editable only while EnableLevel3 is True.
    ''' </summary>
    <Category("Level 3 Configuration"), DisplayName("Global Trigger"), PropertyOrder(sortLevel3GlobalLinkID)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Global Linkage Trigger that will be checked when Situation Manager changes to this level.")> _
    Public Property Level3GlobalLinkID() As String
        Get
            Return msData.Level3GlobalLinkID
        End Get
        Set(ByVal Value As String)
            msData.Level3GlobalLinkID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Level 4 trigger, editable only while EnableLevel4 is True.
    ''' </summary>
    <Category("Level 4 Configuration"), DisplayName("Global Trigger"), PropertyOrder(sortLevel4GlobalLinkID)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Global Linkage Trigger that will be checked when Situation Manager changes to this level.")> _
    Public Property Level4GlobalLinkID() As String
        Get
            Return msData.Level4GlobalLinkID
        End Get
        Set(ByVal Value As String)
            msData.Level4GlobalLinkID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Level 5 trigger, editable only while EnableLevel5 is True.
    ''' </summary>
    <Category("Level 5 Configuration"), DisplayName("Global Trigger"), PropertyOrder(sortLevel5GlobalLinkID)> _
    <PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Global Linkage Trigger that will be checked when Situation Manager changes to this level.")> _
    Public Property Level5GlobalLinkID() As String
        Get
            Return msData.Level5GlobalLinkID
        End Get
        Set(ByVal Value As String)
            msData.Level5GlobalLinkID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The restore trigger follows a different rule from the lock and unlock triggers.
    ''' DynamicDisabler groups it with precedence and reset type, so it is editable while either
    ''' global lock or global unlock is enabled.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalRestoreGlobalLinkID)> _
    <DisplayName("Global Restore Trigger"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Global Linkage Trigger that will be checked when Situation Manager changes to this level.")> _
    Public Property GlobalRestoreGlobalLinkID() As String
        Get
            Return msData.GlobalRestoreGlobalLinkID
        End Get
        Set(ByVal Value As String)
            msData.GlobalRestoreGlobalLinkID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Editable only while GlobalUnlockEnabled is True, with Enabled True.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalUnlockGlobalLinkID)> _
    <DisplayName("Global Unlock Trigger"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Global Linkage Trigger that will be checked when Situation Manager changes to this level.")> _
    Public Property GlobalUnlockGlobalLinkID() As String
        Get
            Return msData.GlobalUnlockGlobalLinkID
        End Get
        Set(ByVal Value As String)
            msData.GlobalUnlockGlobalLinkID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Editable only while GlobalLockEnabled is True, with Enabled True.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalLockGlobalLinkID)> _
    <DisplayName("Global Lock Trigger"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("The Global Linkage Trigger that will be checked when Situation Manager changes to this level.")> _
    Public Property GlobalLockGlobalLinkID() As String
        Get
            Return msData.GlobalLockGlobalLinkID
        End Get
        Set(ByVal Value As String)
            msData.GlobalLockGlobalLinkID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Controls GlobalLockGlobalLinkID, GlobalLockType and GlobalLockIgnoreOverride. Together with
    ''' GlobalUnlockEnabled, it also decides whether the shared global settings can be edited and
    ''' which precedence is forced. Setting it does not update GlobalPrecedence itself; that happens
    ''' the next time DynamicDisabler runs for the precedence row.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalLockEnabled), TypeConverter(GetType(ALBEDEXBoolAttribute))> _
    <DisplayName("Global Lock Enabled"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("Enables the Global Lock functions.")> _
    Public Property GlobalLockEnabled() As Boolean
        Get
            Return msData.GlobalLockEnabled
        End Get
        Set(ByVal Value As Boolean)
            msData.GlobalLockEnabled = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Unlock counterpart: it controls the unlock trigger and the unlock ignore-override row.
    ''' Example: lock off and unlock on makes DynamicDisabler set GlobalPrecedence to
    ''' GlobalUnlockHasPrecedence and make that row read-only.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalUnlockEnabled)> _
    <DisplayName("Global Unlock Enabled"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("Enables the Global Unlock functions.")> _
    Public Property GlobalUnlockEnabled() As Boolean
        Get
            Return msData.GlobalUnlockEnabled
        End Get
        Set(ByVal Value As Boolean)
            msData.GlobalUnlockEnabled = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' When exactly one of lock and unlock is enabled, DynamicDisabler overwrites this through the
    ''' setter, replacing any stored choice. When both are off, the row is read-only but the value
    ''' is left as it is.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalPrecedence)> _
    <DisplayName("Precedence"), TypeConverter(GetType(EnumDescriptionAttribute)), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("Determines which Global function has precedence over the others.")> _
    Public Property GlobalPrecedence() As enumPrecedence
        Get
            Return msData.GlobalPrecedence
        End Get
        Set(ByVal Value As enumPrecedence)
            msData.GlobalPrecedence = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Decides whether GlobalResetType is free. With HardwareHasPrecedence, DynamicDisabler sets
    ''' the reset type to Latched and makes its row read-only. This row is itself editable only
    ''' while at least one global feature is on.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalHardwareControl)> _
    <DisplayName("Hardware Control"), TypeConverter(GetType(EnumDescriptionAttribute)), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("Determines if hardware is in control of global functions or software is in control.")> _
    Public Property GlobalHardwareControl() As enumGlobalHardwareControl
        Get
            Return msData.GlobalHardwareControl
        End Get
        Set(ByVal Value As enumGlobalHardwareControl)
            msData.GlobalHardwareControl = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Read-only unless GlobalLockEnabled is True. The stored value is one of the three
    ''' enumGlobalLockType numbers.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalLockType)> _
    <TypeConverter(GetType(EnumDescriptionAttribute)), DisplayName("Global Lock Type"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("Determines which Global Lock Option is used.")> _
    Public Property GlobalLockType() As enumGlobalLockType
        Get
            Return msData.GlobalLockType
        End Get
        Set(ByVal Value As enumGlobalLockType)
            msData.GlobalLockType = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Editable only while a global feature is on and software has precedence. Otherwise
    ''' DynamicDisabler makes the row read-only, and with hardware precedence it also forces
    ''' Latched.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalResetType)> _
    <TypeConverter(GetType(EnumDescriptionAttribute)), DisplayName("Global Reset Type"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("Determines how the global functions are restored.")> _
    Public Property GlobalResetType() As enumGlobalResetType
        Get
            Return msData.GlobalResetType
        End Get
        Set(ByVal Value As enumGlobalResetType)
            msData.GlobalResetType = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' No case in DynamicDisabler names this row, so it stays editable whenever Enabled is True,
    ''' even with both global features off. It holds one of the fixed minute values of
    ''' enumGlobalIgnoreEventTime.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalIgnoreEventTime)> _
    <TypeConverter(GetType(EnumDescriptionAttribute)), DisplayName("Ignore Old Events"), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("Events older than this time will not be processed and will not change the current Global state.")> _
    Public Property GlobalIgnoreEventTime() As enumGlobalIgnoreEventTime
        Get
            Return msData.GlobalIgnoreEventTime
        End Get
        Set(ByVal Value As enumGlobalIgnoreEventTime)
            msData.GlobalIgnoreEventTime = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Read-only unless GlobalLockEnabled is True.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalLockIgnoreOverride)> _
    <DisplayName("Global Lock Ignore Override"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("When enabled, all override commands from the UI or Global Linkage are ignored.")> _
    Public Property GlobalLockIgnoreOverride() As Boolean
        Get
            Return msData.GlobalLockIgnoreOverride
        End Get
        Set(ByVal Value As Boolean)
            msData.GlobalLockIgnoreOverride = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Read-only unless GlobalUnlockEnabled is True.
    ''' </summary>
    <Category("Global Configuration"), PropertyOrder(sortGlobalUnlockIgnoreOverride)> _
    <DisplayName("Global Unlock Ignore Override"), TypeConverter(GetType(ALBEDEXBoolAttribute)), PropertyAttributesProvider("DynamicDisabler"), DescriptionAttribute("When enabled, all override commands from the UI or Global Linkage are ignored.")> _
    Public Property GlobalUnlockIgnoreOverride() As Boolean
        Get
            Return msData.GlobalUnlockIgnoreOverride
        End Get
        Set(ByVal Value As Boolean)
            msData.GlobalUnlockIgnoreOverride = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Assigns a new random GUID string through the SituationManagerID setter, which raises mbDirty
    ''' but not mbAudit. Each call replaces the previous key.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        SituationManagerID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Collects 46 values in a fixed positional order: the key; the General switches, password and
    ''' notes length; the five level enables, descriptions, icons and triggers; the global switches
    ''' and enums; the three global triggers; the seven ignore-override flags; and finally the
    ''' event-age setting. It then hands them to the inherited CleanDataString. It reads msData
    ''' directly, so stored icons of disabled levels are included. The order differs from grid order
    ''' (Password comes before NotesLength here), and inserting or moving an entry shifts every
    ''' later position.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Dim objArray() As Object = {msData.SituationManagerID, msData.Enabled, msData.SysAdminOnly, msData.EnableGlobalMacro, msData.EnableSystemCalendar, msData.RequireNotes, msData.RequirePassword, msData.Password, msData.NotesLength, msData.EnableLevel1, msData.EnableLevel2, msData.EnableLevel3, msData.EnableLevel4, msData.EnableLevel5, msData.DescriptionLevel1, msData.DescriptionLevel2, msData.DescriptionLevel3, msData.DescriptionLevel4, msData.DescriptionLevel5, msData.IconLevel1, msData.IconLevel2, msData.IconLevel3, msData.IconLevel4, msData.IconLevel5, msData.Level1GlobalLinkID, msData.Level2GlobalLinkID, msData.Level3GlobalLinkID, msData.Level4GlobalLinkID, msData.Level5GlobalLinkID, msData.GlobalLockEnabled, msData.GlobalUnlockEnabled, msData.GlobalLockType, msData.GlobalPrecedence, msData.GlobalResetType, msData.GlobalHardwareControl, msData.GlobalLockGlobalLinkID, _
                                   msData.GlobalUnlockGlobalLinkID, msData.GlobalRestoreGlobalLinkID, msData.Level1IgnoreOverride, msData.Level2IgnoreOverride, msData.Level3IgnoreOverride, msData.Level4IgnoreOverride, msData.Level5IgnoreOverride, msData.GlobalLockIgnoreOverride, msData.GlobalUnlockIgnoreOverride, msData.GlobalIgnoreEventTime}

        Return (CleanDataString(objArray))
    End Function

    ''' <summary>
    ''' Returns an empty string while no key is set, for example before NewPrimaryKey runs on a new
    ''' object; otherwise it returns the stored key text.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        If SituationManagerID Is Nothing Then
            Return ""
        End If
        Return SituationManagerID.ToString()

    End Function

    ''' <summary>
    ''' Called once per row, through the PropertyAttributesProvider attribute, to adjust that row's
    ''' attributes from the current values. It works in three stages: hide advanced rows unless
    ''' mbAdvanced is set, set read-only state from the enable switches, then translate the labels
    ''' of visible rows. Because it assigns GlobalPrecedence and GlobalResetType through their
    ''' setters, building the grid can change stored values and raise mbDirty and mbAudit.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)
        ' The master switch is read once here and decides which of the two branches below applies
        ' to this row.
        Dim bOn As Boolean = Enabled

        ' Only rows flagged advanced are touched; all others keep the visibility they arrived
        ' with.
        If (attbr.IsAdvanced) Then
            attbr.IsBrowsable = mbAdvanced
        End If

        ' With the master switch on, each case takes read-only state from the switch that controls
        ' the row. Rows not listed get no change here: Enabled, the General switches, the level
        ' enable switches and GlobalIgnoreEventTime.
        If bOn Then
            Select Case attbr.Name
                Case "Password"
                    attbr.IsReadOnly = Not RequirePassword
                Case "NotesLength"
                    attbr.IsReadOnly = Not RequireNotes
                ' Example: with EnableLevel2 False and the other levels on, all four Level 2 rows
                ' come back read-only while Level 1's stay editable.
                Case "DescriptionLevel1", "Level1GlobalLinkID", "IconLevel1", "Level1IgnoreOverride"
                    attbr.IsReadOnly = Not EnableLevel1
                Case "DescriptionLevel2", "Level2GlobalLinkID", "IconLevel2", "Level2IgnoreOverride"
                    attbr.IsReadOnly = Not EnableLevel2
                Case "DescriptionLevel3", "Level3GlobalLinkID", "IconLevel3", "Level3IgnoreOverride"
                    attbr.IsReadOnly = Not EnableLevel3
                Case "DescriptionLevel4", "Level4GlobalLinkID", "IconLevel4", "Level4IgnoreOverride"
                    attbr.IsReadOnly = Not EnableLevel4
                Case "DescriptionLevel5", "Level5GlobalLinkID", "IconLevel5", "Level5IgnoreOverride"
                    attbr.IsReadOnly = Not EnableLevel5
                ' All three lock rows follow GlobalLockEnabled alone.
                Case "GlobalLockGlobalLinkID", "GlobalLockType", "GlobalLockIgnoreOverride"
                    attbr.IsReadOnly = Not GlobalLockEnabled
                Case "GlobalUnlockGlobalLinkID", "GlobalUnlockIgnoreOverride"
                    attbr.IsReadOnly = Not GlobalUnlockEnabled
                ' These shared settings are editable while at least one of lock and unlock is on.
                ' Example: both off gives Not (False Or False) = True, so all four rows are
                ' read-only and neither forcing step below fires for precedence.
                Case "GlobalPrecedence", "GlobalResetType", "GlobalRestoreGlobalLinkID", "GlobalHardwareControl"
                    attbr.IsReadOnly = Not (GlobalLockEnabled Or GlobalUnlockEnabled)
                    If attbr.Name = "GlobalPrecedence" Then
                        ' In VB, = binds tighter than And, so this reads as lock enabled And
                        ' (unlock = False), meaning lock alone. Lock on with unlock off sets
                        ' GlobalLockHasPrecedence and makes the row read-only; with both on,
                        ' neither branch fires and the user chooses.
                        If GlobalLockEnabled And GlobalUnlockEnabled = False Then
                            GlobalPrecedence = enumPrecedence.GlobalLockHasPrecedence
                            attbr.IsReadOnly = True
                        End If
                        ' Mirror case, unlock alone. With both switches on, the two conditions
                        ' cannot both hold, so at most one assignment runs.
                        If GlobalUnlockEnabled And GlobalLockEnabled = False Then
                            GlobalPrecedence = enumPrecedence.GlobalUnlockHasPrecedence
                            attbr.IsReadOnly = True
                        End If
                    End If
                    ' Checked after the shared read-only rule: with HardwareHasPrecedence it pins
                    ' Latched and makes the row read-only even when a global feature is on. With
                    ' SoftwareHasPrecedence, the earlier rule stands.
                    If attbr.Name = "GlobalResetType" Then
                        If GlobalHardwareControl = enumGlobalHardwareControl.HardwareHasPrecedence Then
                            GlobalResetType = enumGlobalResetType.Latched
                            attbr.IsReadOnly = True
                        End If
                    End If
                ' Rows not named above are left as they arrived.
                Case Else
            End Select
        Else
            ' Master switch off: every row except Enabled becomes read-only, including the General
            ' switches, so Enabled is the only editable row.
            If attbr.Name <> "Enabled" Then
                attbr.IsReadOnly = Not Enabled
            End If
        End If

        ' Hidden rows are skipped. Each of the three texts serves as its own resource key; for
        ' example, the category text Level 1 Configuration is looked up under that exact string.
        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If

    End Sub

    ''' <summary>
    ''' Returns the resource string whose key equals the given text. ResourceManager.GetString
    ''' returns Nothing when no entry exists, and in that case the text comes back unchanged, so an
    ''' untranslated label stays in English.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String

        Dim strPassed As String = stroriginal
        Dim strtranslate As String = resources.GetString(stroriginal)
        If strtranslate IsNot Nothing Then
            Return strtranslate
        Else
            Return strPassed
        End If
    End Function
End Class
