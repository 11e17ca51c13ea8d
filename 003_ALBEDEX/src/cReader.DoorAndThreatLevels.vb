' Exposes a reader's door grouping, unlock-schedule, first-person-in and threat-level settings as
' property-grid properties that read and write fields of the shared msData record. Every setter
' compares the new value with the stored one first. Only on a change does it write the value and
' raise mbDirty and mbAudit; the schedule, first-person and elevator setters also raise
' mbDownload. Several properties are alternative typed views over one stored field, so every view
' reads back the same stored number. The auto unlock schedule setter calls other setters in this
' class, so changing that schedule can also change the first-person settings and Options_LogEarly.
Imports System.ComponentModel
Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid

Partial Public Class cReader
	Inherits ALBEDEX.ObjectBase

#Region " Member Vars / Properties "


#End Region ' Member Vars / Properties


#Region " Property Overrides "

    ''' <summary>
    ''' Door type, class and security level are plain enum views of msData fields. DefaultValue(0)
    ''' lets the grid treat the zero member as the default, so any other choice shows as changed.
    ''' </summary>
    <Category("General"), DisplayName("Door Class"), Description("Typically used to group doors by category.")>
    <PropertyAttributesProvider("DynamicDisabler"), PropertyOrder(3)>
    <System.ComponentModel.DefaultValue(0)>
    <TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Overloads Property DoorClass() As enumDoorClass
        Get
            Return msData.DoorClass
        End Get
        Set(ByVal Value As enumDoorClass)
            ' Assigning the value already stored leaves mbAudit and mbDirty untouched, so
            ' re-selecting the same item in the grid does not mark the reader as modified.
            If msData.DoorClass <> Value Then
                mbAudit = True
                msData.DoorClass = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Checkbox-style view of msData.DoorFlags. It shares that field with DoorFlagsNXT, so a value
    ''' written through one property is read back through the other.
    ''' </summary>
    <Category("General"), DisplayName("Special Door Options"), AdvancedProperty(True), PropertyOrder(5)>
 	<PropertyAttributesProvider("DynamicDisabler"), PropertyFeel("checkbox"), PropertyLook(GetType(PropertyCheckboxLook))>
    <Description("Specifies which options are enabled for this door.")>
    Public Overloads Property DoorFlags() As enumDoorFlags
        Get
            Return msData.DoorFlags
        End Get
        Set(ByVal Value As enumDoorFlags)
            If msData.DoorFlags <> Value Then
                mbAudit = True
                msData.DoorFlags = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Second view of msData.DoorFlags, typed as enumNXTTA and shown through a description
    ''' converter instead of checkboxes. It has the same display name and order as DoorFlags; only
    ''' the enum used to present and pick the stored number differs.
    ''' </summary>
    <Category("General"), DisplayName("Special Door Options"), AdvancedProperty(True), PropertyOrder(5)>
	<PropertyAttributesProvider("DynamicDisabler")>
	<TypeConverter(GetType(EnumDescriptionAttribute))>
    <Description("Specifies which options are enabled for this door.")>
    Public Overloads Property DoorFlagsNXT() As enumNXTTA
        Get
            ' The stored number is handed back as an enumNXTTA, so it reads as whichever enumNXTTA
            ' member has that number.
            Return msData.DoorFlags
        End Get
        Set(ByVal Value As enumNXTTA)
            ' The comparison and the store work on the underlying number, so both enum views share
            ' one change check.
            If msData.DoorFlags <> Value Then
                mbAudit = True
                msData.DoorFlags = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("General"), DisplayName("Security Level"), Description("Typically used to group doors by security level.")>
    <PropertyAttributesProvider("DynamicDisabler"), PropertyOrder(4)>
    <System.ComponentModel.DefaultValue(0)>
	<TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Overloads Property DoorSecurityLevel() As enumDoorSecurityLevel
        Get
            Return msData.DoorSecurityLevel
        End Get
        Set(ByVal Value As enumDoorSecurityLevel)
            If msData.DoorSecurityLevel <> Value Then
                mbAudit = True
                msData.DoorSecurityLevel = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same change check and flags as DoorClass; none of these grouping setters raise
    ''' mbDownload.
    ''' </summary>
    <Category("General"), DisplayName("Door Type"), Description("Typically used to group by type of door.")>
    <PropertyAttributesProvider("DynamicDisabler"), PropertyOrder(2)>
    <System.ComponentModel.DefaultValue(0)>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Overloads Property DoorType() As enumDoorType
        Get
            Return msData.DoorType
        End Get
        Set(ByVal Value As enumDoorType)
            If msData.DoorType <> Value Then
                mbAudit = True
                msData.DoorType = Value
                mbDirty = True
            End If
        End Set
    End Property


	''' <summary>
	''' Shares msData.DoorUnlockScheduleID with DoorUnlockScheduleID. Unlike that property, it
	''' raises no mbDownload and leaves the first-person and early-logging settings alone when the
	''' ID changes.
	''' </summary>
	<Category("Unlock Schedules"), DisplayName("Unlock Schedule 1"), Description("The unlock schedule for this lockset."), PropertyOrder(155), PropertyFeel("list")>
	<PropertyAttributesProvider("DynamicDisabler")>
	Public Property DoorUnlockSchedule1ID() As String
		Get
			Return msData.DoorUnlockScheduleID
		End Get
		Set(ByVal Value As String)
			' VB string comparison treats Nothing and "" as equal, so replacing an empty ID with
			' Nothing, or the reverse, is not a change.
			If msData.DoorUnlockScheduleID <> Value Then
				mbAudit = True
				msData.DoorUnlockScheduleID = Value
				mbDirty = True
			End If
		End Set
	End Property

    ''' <summary>
    ''' Auto unlock schedule ID. A change here also raises mbDownload and rewrites dependent
    ''' first-person settings, so the order of assignment in a bulk load matters.
    ''' </summary>
    <Category("General"), DisplayName("Auto Unlock Schedule"), Description("When this door is automatically unlocked."), PropertyOrder(148), PropertyFeel("list")>
    <PropertyAttributesProvider("DynamicDisabler")>
    Public Overloads Property DoorUnlockScheduleID() As String
        Get
            Return msData.DoorUnlockScheduleID
        End Get
        Set(ByVal Value As String)
            ' As with the other string IDs, Nothing and "" compare equal here, so switching
            ' between them runs none of the side effects below.
            If msData.DoorUnlockScheduleID <> Value Then
                mbAudit = True
                msData.DoorUnlockScheduleID = Value
                mbDirty = True
                ' The new ID is already stored before the dependent settings below are adjusted.
                mbDownload = True
				' An empty or null ID means the door has no auto unlock schedule. First person in
				' works during that schedule, so its time and enable switch are reset.
				If String.IsNullOrEmpty(Value) Then
					' These assignments go through the public setters, so each applies its own
					' change check and flags. FirstPersonEnabled also raises mbDownload, which is
					' already set here.
					FirstPersonInTime = enumFirstPersonInTime.None
					FirstPersonEnabled = False
					' Only the APERIO_AH30 and APERIO_AH40 models and Model values 430 through 447
					' inclusive match. For any other model the Select does nothing and
					' Options_LogEarly keeps its value.
					Select Case Model
						Case enumModel.APERIO_AH30, enumModel.APERIO_AH40, 430 To 447
							Options_LogEarly = False
					End Select
				Else
					' Choosing a schedule turns first person in and early logging on, but only for
					' the same models. FirstPersonInTime is left unchanged. For example, Model 435
					' gets FirstPersonEnabled and Options_LogEarly set to True, while Model 448
					' keeps both as they were.
					Select Case Model
						Case enumModel.APERIO_AH30, enumModel.APERIO_AH40, 430 To 447
							FirstPersonEnabled = True
							Options_LogEarly = True
					End Select
				End If
			End If
        End Set
    End Property

    ''' <summary>
    ''' FirstPersonInTime and FirstPersonInTimePXL are two enum views of msData.FirstPersonInTime.
    ''' They have the same display name and order, and a value written through one is read back
    ''' through the other.
    ''' </summary>
    <Category("General"), DisplayName("First Person In"), Description("The amount of time before the Unlock schedule for this feature to be active.")>
    <TypeConverter(GetType(EnumDescriptionAttribute)), PropertyAttributesProvider("DynamicDisabler"),
     PropertyOrder(149)>
    Public Property FirstPersonInTime() As enumFirstPersonInTime
        Get
            Return msData.FirstPersonInTime
        End Get
        Set(ByVal Value As enumFirstPersonInTime)
            If msData.FirstPersonInTime <> Value Then
                mbAudit = True
                msData.FirstPersonInTime = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' PXL-typed view of the first-person time. The stored number is shared, so it reads as
    ''' whichever enumFirstPersonInTimePXL member has that number.
    ''' </summary>
    <Category("General"), DisplayName("First Person In"), Description("The amount of time before the Unlock schedule for this feature to be active.")>
    <TypeConverter(GetType(EnumDescriptionAttribute)), PropertyAttributesProvider("DynamicDisabler"),
     PropertyOrder(149)>
    Public Property FirstPersonInTimePXL() As enumFirstPersonInTimePXL
        Get
            Return msData.FirstPersonInTime
        End Get
        Set(ByVal Value As enumFirstPersonInTimePXL)
            ' The comparison and the store use the underlying number, exactly as in
            ' FirstPersonInTime.
            If msData.FirstPersonInTime <> Value Then
                mbAudit = True
                msData.FirstPersonInTime = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The enable switch is kept in msData.REX2_QuietRex. It reads back whatever that field holds,
    ''' and any code writing that field changes this setting as well.
    ''' </summary>
    <Category("General"), DisplayName("First Person In"), PropertyOrder(149)>
    <DefaultValue(False)>
    <AdvancedProperty(True), PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(ALBEDEXBoolAttribute)),
     Description("Enables First Person In for this reader.  Door will be unlocked on first access grant during the auto unlock schedule.")>
    Public Property FirstPersonEnabled() As Boolean
        Get
            Return msData.REX2_QuietRex
        End Get
        Set(ByVal Value As Boolean)
            ' The change check comes first, as elsewhere. Unlike the grouping properties, a change
            ' also raises mbDownload.
            If msData.REX2_QuietRex <> Value Then
                msData.REX2_QuietRex = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' User group index chosen from a list. The value is stored as given, with no range check in
    ''' this setter, and a change raises mbDownload.
    ''' </summary>
    <Category("General"), DisplayName("First Person User Group"), AdvancedProperty(True), PropertyAttributesProvider("DynamicDisabler"), PropertyFeel("list"), Description("Door will only be unlocked on first access grant by a person with this user group (Index 1) during the auto unlock schedule."), PropertyOrder(149)>
    Public Property FirstPersonUserGroup() As Integer
        Get
            Return msData.FirstPersonUserGroup
        End Get
        Set(ByVal Value As Integer)
            If msData.FirstPersonUserGroup <> Value Then
                msData.FirstPersonUserGroup = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The elevator override schedule ID is kept in msData.DoorUnlockSchedule2ID, a field that no
    ''' other property in this class uses.
    ''' </summary>
    <Category("General"), DisplayName("Elevator Override Schedule"), AdvancedProperty(True), PropertyAttributesProvider("DynamicDisabler"), PropertyFeel("list"), Description("The schedule to override certain floors according to the selected Elevator Access Group.  Only floors that pertain to the controller of this reader are used."), PropertyOrder(155)>
    Public Property ElevatorOverrideSchedule() As String
        Get
            Return msData.DoorUnlockSchedule2ID
        End Get
        Set(ByVal Value As String)
            ' Nothing and "" compare equal here too, so clearing an already empty ID raises none
            ' of the flags.
            If msData.DoorUnlockSchedule2ID <> Value Then
                msData.DoorUnlockSchedule2ID = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region ' Property Overrides


#Region " Properties "

    ''' <summary>
    ''' The Global Lock and Global Unlock opt-outs are separate Boolean fields. A change raises only
    ''' mbAudit and mbDirty, with no mbDownload.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Ignore Global Lock"),
     Description("This door will not lock when a Global Lock command is issued."), TypeConverter(GetType(ALBEDEXBoolAttribute)), AdvancedProperty(True),
     PropertyOrder(132), PropertyAttributesProvider("DynamicDisabler")>
    Public Property IgnoreGlobalLock() As Boolean
        Get
            Return msData.IgnoreGlobalLock
        End Get
        Set(ByVal Value As Boolean)
            If msData.IgnoreGlobalLock <> Value Then
                mbAudit = True
                msData.IgnoreGlobalLock = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as IgnoreGlobalLock, applied to the unlock field.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Ignore Global Unlock"),
     Description("This door will not unlock when a Global Unlock command is issued."), TypeConverter(GetType(ALBEDEXBoolAttribute)), AdvancedProperty(True),
     PropertyOrder(131), PropertyAttributesProvider("DynamicDisabler")>
    Public Property IgnoreGlobalUnlock() As Boolean
        Get
            Return msData.IgnoreGlobalUnlock
        End Get
        Set(ByVal Value As Boolean)
            If msData.IgnoreGlobalUnlock <> Value Then
                mbAudit = True
                msData.IgnoreGlobalUnlock = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each threat level (Low, Guarded, Elevated, High) has three views of one msData field:
    ''' enumThreatLevelAction, a Sagem-typed enum and a PXL-typed enum. The three views share a
    ''' display name and order, and a write through any one changes what the other two read.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Low"),
     Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(EnumDescriptionAttribute)),
     AdvancedProperty(True), PropertyOrder(133), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelLow() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelLow
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelLow <> Value Then
                mbAudit = True
                msData.ThreatLevelLow = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sagem-typed view of msData.ThreatLevelLow. It returns the stored number as the
    ''' enumThreatLevelActionSagem member with that number.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Low"),
     Description("The action executed when the Situation Manager is changed to this level (MARSEC 1)."), TypeConverter(GetType(EnumDescriptionAttribute)),
     AdvancedProperty(True), PropertyOrder(133), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelLowSagem() As enumThreatLevelActionSagem
        Get
            Return msData.ThreatLevelLow
        End Get
        Set(ByVal Value As enumThreatLevelActionSagem)
            ' Compares and stores by underlying number, so switching between views never
            ' duplicates or loses a change.
            If msData.ThreatLevelLow <> Value Then
                mbAudit = True
                msData.ThreatLevelLow = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' PXL-typed view of the same Low action, with the same shared storage and change check.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Low"),
     Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(EnumDescriptionAttribute)),
     AdvancedProperty(True), PropertyOrder(133), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelLowPXL() As enumThreatLevelActionPXL
        Get
            Return msData.ThreatLevelLow
        End Get
        Set(ByVal Value As enumThreatLevelActionPXL)
            If msData.ThreatLevelLow <> Value Then
                mbAudit = True
                msData.ThreatLevelLow = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Extended flags for Low, shown as checkboxes and driven by the ThreatLevelDisabler provider
    ''' instead of DynamicDisabler.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Low Extended"), AdvancedProperty(True),
     PropertyOrder(134), PropertyAttributesProvider("ThreatLevelDisabler"), PropertyFeel("checkbox"), PropertyLook(GetType(PropertyCheckboxLook)), Description("Additional action executed when threat level changes to Low.")>
    Public Property ThreatLevelLowFlags() As enumThreatLevelActionExtended
        Get
            Return msData.ThreatLevelLowFlags
        End Get
        Set(ByVal Value As enumThreatLevelActionExtended)
            If msData.ThreatLevelLowFlags <> Value Then
                mbAudit = True
                msData.ThreatLevelLowFlags = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Boolean view of ThreatLevelLowFlags, driven by the ThreatLevelDisablerSagem provider.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Low Extended"), AdvancedProperty(True),
     PropertyOrder(134), PropertyAttributesProvider("ThreatLevelDisablerSagem"), TypeConverter(GetType(ALBEDEXBoolAttribute)),
      Description("Enable Two Card when threat level changes to Low (MARSEC 1).")>
    Public Property ThreatLevelLowFlagsSagem As Boolean
        Get
            ' True only when the stored flags equal TwoCardEnabled exactly. Any other stored value
            ' reads as False, including None and any value other than TwoCardEnabled alone.
            If ThreatLevelLowFlags = enumThreatLevelActionExtended.TwoCardEnabled Then
                Return True
            End If
            Return False
        End Get
        Set(value As Boolean)
            ' This setter writes through ThreatLevelLowFlags, so that property's change check and
            ' flags apply. Setting True when TwoCardEnabled alone is already stored marks nothing
            ' dirty.
            If value = True Then
                ThreatLevelLowFlags = enumThreatLevelActionExtended.TwoCardEnabled
            Else
                ' Clearing writes None, which discards every extended action stored for Low, not
                ' only two-card.
                ThreatLevelLowFlags = enumThreatLevelActionExtended.None
            End If
        End Set
    End Property

    ''' <summary>
    ''' Guarded follows the Low pattern: three typed views of msData.ThreatLevelGuarded at order
    ''' 135.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Guarded"),
     Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(EnumDescriptionAttribute)),
     AdvancedProperty(True), PropertyOrder(135), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelGuarded() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelGuarded
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelGuarded <> Value Then
                mbAudit = True
                msData.ThreatLevelGuarded = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sagem-typed view of the Guarded action; it reads and writes the shared field by number.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Guarded"),
     Description("The action executed when the Situation Manager is changed to this level (MARSEC 1)."), TypeConverter(GetType(EnumDescriptionAttribute)),
     AdvancedProperty(True), PropertyOrder(135), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelGuardedSagem() As enumThreatLevelActionSagem
        Get
            Return msData.ThreatLevelGuarded
        End Get
        Set(ByVal Value As enumThreatLevelActionSagem)
            If msData.ThreatLevelGuarded <> Value Then
                mbAudit = True
                msData.ThreatLevelGuarded = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' PXL-typed view of the Guarded action, with the same storage and change check.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Guarded"),
     Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(EnumDescriptionAttribute)),
     AdvancedProperty(True), PropertyOrder(135), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelGuardedPXL() As enumThreatLevelActionPXL
        Get
            Return msData.ThreatLevelGuarded
        End Get
        Set(ByVal Value As enumThreatLevelActionPXL)
            If msData.ThreatLevelGuarded <> Value Then
                mbAudit = True
                msData.ThreatLevelGuarded = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Checkbox flags for Guarded, kept in their own msData field apart from the Low flags.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Guarded Extended"), AdvancedProperty(True),
     PropertyOrder(136), PropertyAttributesProvider("ThreatLevelDisabler"), PropertyFeel("checkbox"), PropertyLook(GetType(PropertyCheckboxLook)), Description("Additional action executed when threat level changes to Guarded.")>
    Public Property ThreatLevelGuardedFlags() As enumThreatLevelActionExtended
        Get
            Return msData.ThreatLevelGuardedFlags
        End Get
        Set(ByVal Value As enumThreatLevelActionExtended)
            If msData.ThreatLevelGuardedFlags <> Value Then
                mbAudit = True
                msData.ThreatLevelGuardedFlags = Value
                mbDirty = True
            End If
        End Set
	End Property

    ''' <summary>
    ''' Boolean two-card view of ThreatLevelGuardedFlags, with the same rules as
    ''' ThreatLevelLowFlagsSagem.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Guarded Extended"), AdvancedProperty(True),
     PropertyOrder(136), PropertyAttributesProvider("ThreatLevelDisablerSagem"), TypeConverter(GetType(ALBEDEXBoolAttribute)),
      Description("Enable Two Card when threat level changes to Guarded (MARSEC 1).")>
    Public Property ThreatLevelGuardedFlagsSagem As Boolean
        Get
            ' Only the exact TwoCardEnabled value reads as True.
            If ThreatLevelGuardedFlags = enumThreatLevelActionExtended.TwoCardEnabled Then
                Return True
            End If
            Return False
        End Get
        Set(value As Boolean)
            If value = True Then
                ' Setting True replaces any stored Guarded flags with TwoCardEnabled alone.
                ThreatLevelGuardedFlags = enumThreatLevelActionExtended.TwoCardEnabled
            Else
                ' Setting False writes None, dropping every Guarded extended action.
                ThreatLevelGuardedFlags = enumThreatLevelActionExtended.None
            End If
        End Set
    End Property

    ''' <summary>
    ''' Elevated uses the same three-view layout at order 137, backed by msData.ThreatLevelElevated.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Elevated"),
     Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(EnumDescriptionAttribute)),
     AdvancedProperty(True), PropertyOrder(137), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelElevated() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelElevated
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelElevated <> Value Then
                mbAudit = True
                msData.ThreatLevelElevated = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sagem-typed view of the Elevated action, shared by number with the other two views.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Elevated"),
     Description("The action executed when the Situation Manager is changed to this level (MARSEC 1)."), TypeConverter(GetType(EnumDescriptionAttribute)),
     AdvancedProperty(True), PropertyOrder(137), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelElevatedSagem() As enumThreatLevelActionSagem
        Get
            Return msData.ThreatLevelElevated
        End Get
        Set(ByVal Value As enumThreatLevelActionSagem)
            If msData.ThreatLevelElevated <> Value Then
                mbAudit = True
                msData.ThreatLevelElevated = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' PXL-typed view of the Elevated action.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Elevated"),
     Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(EnumDescriptionAttribute)),
     AdvancedProperty(True), PropertyOrder(137), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelElevatedPXL() As enumThreatLevelActionPXL
        Get
            Return msData.ThreatLevelElevated
        End Get
        Set(ByVal Value As enumThreatLevelActionPXL)
            If msData.ThreatLevelElevated <> Value Then
                mbAudit = True
                msData.ThreatLevelElevated = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Checkbox flags for Elevated, with their own msData field and the ThreatLevelDisabler
    ''' provider.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Elevated Extended"), AdvancedProperty(True),
     PropertyOrder(138), PropertyAttributesProvider("ThreatLevelDisabler"), PropertyFeel("checkbox"), PropertyLook(GetType(PropertyCheckboxLook)), Description("Additional action executed when threat level changes to Elevated.")>
    Public Property ThreatLevelElevatedFlags() As enumThreatLevelActionExtended
        Get
            Return msData.ThreatLevelElevatedFlags
        End Get
        Set(ByVal Value As enumThreatLevelActionExtended)
            If msData.ThreatLevelElevatedFlags <> Value Then
                mbAudit = True
                msData.ThreatLevelElevatedFlags = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean two-card view of ThreatLevelElevatedFlags, with the same exact-match rule as the Low
    ''' and Guarded versions.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Elevated Extended"), AdvancedProperty(True),
     PropertyOrder(138), PropertyAttributesProvider("ThreatLevelDisablerSagem"), TypeConverter(GetType(ALBEDEXBoolAttribute)),
    Description("Enable Two Card when threat level changes to Elevated (MARSEC 1).")>
    Public Property ThreatLevelElevatedFlagsSagem() As Boolean
        Get
            ' For example, TwoCardEnabled stored alone reads True, and None reads False.
            If ThreatLevelElevatedFlags = enumThreatLevelActionExtended.TwoCardEnabled Then
                Return True
            End If
            Return False
        End Get
        Set(value As Boolean)
            If value = True Then
                ' Setting True writes through ThreatLevelElevatedFlags, so that property raises
                ' the audit and dirty flags only if the value really changes.
                ThreatLevelElevatedFlags = enumThreatLevelActionExtended.TwoCardEnabled
            Else
                ThreatLevelElevatedFlags = enumThreatLevelActionExtended.None
            End If
        End Set
    End Property

    ''' <summary>
    ''' High has the three action views at order 139. No extended-flags or two-card view is declared
    ''' for High in this class.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - High"),
     Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(EnumDescriptionAttribute)),
     AdvancedProperty(True), PropertyOrder(139), PropertyAttributesProvider("DynamicDisabler")>
    Public Property ThreatLevelHigh() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelHigh
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelHigh <> Value Then
                mbAudit = True
                msData.ThreatLevelHigh = Value
                mbDirty = True
            End If
        End Set
    End Property

	''' <summary>
	''' Sagem-typed view of the High action, sharing msData.ThreatLevelHigh by number.
	''' </summary>
	<Category("Situation Manager"), DisplayName("Threat Level - High"),
	 Description("The action executed when the Situation Manager is changed to this level. (MARSEC 2)."), TypeConverter(GetType(EnumDescriptionAttribute)),
	 AdvancedProperty(True), PropertyOrder(139), PropertyAttributesProvider("DynamicDisabler")>
	Public Property ThreatLevelHighSagem() As enumThreatLevelActionSagem
		Get
			Return msData.ThreatLevelHigh
		End Get
		Set(ByVal Value As enumThreatLevelActionSagem)
			If msData.ThreatLevelHigh <> Value Then
				mbAudit = True
				msData.ThreatLevelHigh = Value
				mbDirty = True
			End If
		End Set
	End Property

	''' <summary>
	''' PXL-typed view of the High action, with the same shared storage and change check as the
	''' other High views.
	''' </summary>
	<Category("Situation Manager"), DisplayName("Threat Level - High"),
	 Description("The action executed when the Situation Manager is changed to this level."), TypeConverter(GetType(EnumDescriptionAttribute)),
	 AdvancedProperty(True), PropertyOrder(139), PropertyAttributesProvider("DynamicDisabler")>
	Public Property ThreatLevelHighPXL() As enumThreatLevelActionPXL
		Get
			Return msData.ThreatLevelHigh
		End Get
		Set(ByVal Value As enumThreatLevelActionPXL)
			If msData.ThreatLevelHigh <> Value Then
				mbAudit = True
				msData.ThreatLevelHigh = Value
				mbDirty = True
			End If
		End Set
	End Property

#End Region ' Properties

End Class
