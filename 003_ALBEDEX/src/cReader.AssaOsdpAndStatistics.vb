Imports System.ComponentModel
Imports System.Drawing.Design
Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid


Partial Public Class cReader
    Inherits ObjectBase

        ''' <summary>
        ''' Exposes reader settings, OSDP link settings and status, and reader statistics as
        ''' property-grid entries on cReader, each one a thin wrapper over a field of msData. Many
        ''' wrappers reuse msData fields whose names describe something else, such as APB_Enter,
        ''' DenyCount_Limit, LockType and Password. A few fields back two properties at once, so a
        ''' write through one is visible through the other. Configuration setters compare with the
        ''' stored value and, on a change, raise some mix of mbAudit, mbDirty and mbDownload, while
        ''' the status and statistics setters raise none. Most alarm-mode setters accept a change
        ''' only when Me.Model holds one particular model value, so Model has to be assigned before
        ''' those properties if their values are to stick.
        ''' </summary>
        <Category("Door Contact")> _
    <DisplayName("Alarm Shunt")> _
    <Description("The control point linked to the Alarm Shunt of this Door.")> _
    <PropertyOrder(29)> _
    <PropertyAttributesProvider("DoorContactDisabler")> _
    <AdvancedProperty(True)> _
    <MergableProperty(False)> _
    <PropertyFeel("list")> _
    Public Property AlarmShunt As String
        Get
            ' The getter applies no default or lookup, so the list picker's choice is read back as
            ' the exact string that was stored.
            Return msData.AlarmShunt
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so clearing an unset value
            ' raises no flags.
            If (msData.AlarmShunt <> Value) Then
                ' The change guard means only a real change marks the object for audit, save and
                ' download.
                mbAudit = True
                ' Unlike AlarmShuntDelay below, a change here also raises mbDownload, so the two
                ' shunt settings in this category are not flagged the same way.
                msData.AlarmShunt = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored in msData.AlarmShuntDelay. A change sets the audit and dirty flags but not
    ''' mbDownload.
    ''' </summary>
    <Category("Door Contact")> _
    <DisplayName("Alarm Shunt Delay")> _
    <Description("The amount of time the Alarm Shunt is delayed after the Held Open event for this door.")> _
    <PropertyOrder(30)> _
    <PropertyAttributesProvider("DoorContactDisabler")> _
    <AdvancedProperty(True)> _
    <TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property AlarmShuntDelay As enumAlarmShuntTime
        Get
            ' The stored number is cast to enumAlarmShuntTime with no range check, so a number
            ' that matches no member is returned as is rather than rejected.
            Return DirectCast(msData.AlarmShuntDelay, enumAlarmShuntTime)
        End Get
        Set(ByVal Value As enumAlarmShuntTime)
            ' The test compares the enum's underlying number with the field, so assigning the
            ' member already stored leaves every flag untouched.
            If (msData.AlarmShuntDelay <> Value) Then
                mbAudit = True
                msData.AlarmShuntDelay = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This string setting raises all three flags on a real change, unlike AlarmShuntDelay and
    ''' NXTFormat, which leave mbDownload alone.
    ''' </summary>
    <Category("General")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("Dual Verification Schedule")> _
    <Description("The schedule for this door to operate in the dual verification mode.  Dual verification only applies to Manufacturer models that support Card + PIN.")> _
    <PropertyOrder(18)> _
    <PropertyFeel("list")> _
    <AdvancedProperty(True)> _
    Public Property DualVerificationSchedule As String
        Get
            Return msData.DualVerificationSchedule
        End Get
        Set(ByVal Value As String)
            ' As with AlarmShunt, Nothing and "" compare equal here.
            If (msData.DualVerificationSchedule <> Value) Then
                mbAudit = True
                mbDownload = True
                msData.DualVerificationSchedule = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid and set in code only.
    ''' </summary>
    <Browsable(False)> _
    Public Property ElementParamsXml As String
        Get
            ' The XML is treated as opaque text here; nothing in this class parses or checks it on
            ' read or write.
            Return msData.ElementParamsXml
        End Get
        Set(value As String)
            ' There is no change guard, so every assignment raises all three flags, even when the
            ' same XML is written again.
            msData.ElementParamsXml = value
            mbDirty = True
            mbDownload = True
            mbAudit = True
        End Set
    End Property

        ''' <summary>
        ''' Stored in msData.Options_ExtendedUserCmd; that field's name does not match this
        ''' property.
        ''' </summary>
        <Category("Options")> _
        <DisplayName("Escape to Return")> _
        <Description("Enables Escape to Return feature.  Unlocks door on exit and requires valid card to relock.")> _
        <PropertyOrder(99)> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
        <DefaultValue(False)>
        Public Property ASSAEscapeToReturn As Boolean
            Get
                ' The getter adds no mapping between the grid and the field, so True in the grid
                ' is exactly the stored Options_ExtendedUserCmd value.
                Return msData.Options_ExtendedUserCmd
            End Get
            Set(value As Boolean)
                ' None of these setters ever clears a flag, so toggling a value and then toggling
                ' it back still leaves mbDirty, mbDownload and mbAudit raised from the first
                ' change.
                If (msData.Options_ExtendedUserCmd <> value) Then
                    msData.Options_ExtendedUserCmd = value
                    mbDirty = True
                    mbDownload = True
                    mbAudit = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.Options_FilterCOS; that field's name does not match this property.
        ''' </summary>
        <Category("Options")> _
        <DisplayName("Remote Authentication")> _
        <Description("Enables Remote Authentication feature.")> _
        <PropertyOrder(99)> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
        <DefaultValue(False)>
        Public Property ASSARemoteAuthentication As Boolean
            Get
                Return msData.Options_FilterCOS
            End Get
            Set(value As Boolean)
                ' This has the same shape as ASSAEscapeToReturn: on a real change the store comes
                ' first, then mbDirty, mbDownload and mbAudit are raised.
                If (msData.Options_FilterCOS <> value) Then
                    msData.Options_FilterCOS = value
                    mbDirty = True
                    mbDownload = True
                    mbAudit = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Alarm wake-up modes are flag enums: FlagEnumUIEditor lets the user combine several bits,
        ''' and the combined value is stored as one field. This one is kept in msData.APB_Duration.
        ''' </summary>
        <Category("Alarm Configuration")> _
         <DisplayName("Alarm Mode - REX Held")> _
         <Description(" Alarm condition on REX Held to wake up lockset.")> _
            <PropertyOrder(153)> _
         <PropertyAttributesProvider("DynamicDisabler")> _
         <TypeConverter(GetType(FlagsEnumDescriptionAttribute))> _
            <Editor(GetType(FlagEnumUIEditor), GetType(UITypeEditor))>
            Public Property ASSAAlarmModeREXHeld As enumAlarmModeAssaVS2
            Get
                ' The getter has no Model check, so for any other model it still returns whatever
                ' integer APB_Duration holds, cast to the alarm-mode enum.
                Return DirectCast(msData.APB_Duration, enumAlarmModeAssaVS2)
            End Get
            Set(ByVal Value As enumAlarmModeAssaVS2)
                ' When Model is not ASSAABLOY_AGH420, the assignment is dropped without error and
                ' the grid keeps showing the old value.
                If (Me.Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.APB_Duration <> Value) Then
                    mbAudit = True
                    msData.APB_Duration = Value
                    mbDownload = True
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.APB_Enter.
        ''' </summary>
        <Category("Alarm Configuration")> _
          <DisplayName("Alarm Mode - Access Grant")> _
          <Description("Alarm condition on Access Grant to wake up lockset.")> _
             <PropertyOrder(148)> _
          <PropertyAttributesProvider("DynamicDisabler")> _
          <TypeConverter(GetType(FlagsEnumDescriptionAttribute))> _
             <Editor(GetType(FlagEnumUIEditor), GetType(UITypeEditor))>
            Public Property ASSAAlarmModeAccessGrant As enumAlarmModeAssaVS2
            Get
                ' The flag editor's combined selection comes back as one enum value. For example,
                ' bits worth 1 and 4 are stored and returned as 5, so a test for one condition
                ' needs a bitwise And rather than equality.
                Return DirectCast(msData.APB_Enter, enumAlarmModeAssaVS2)
            End Get
            Set(ByVal Value As enumAlarmModeAssaVS2)
                ' A change is accepted only for ASSAABLOY_AGH420; for other models the value is
                ' ignored.
                If (msData.APB_Enter <> Value AndAlso Me.Model = enumModel.ASSAABLOY_AGH420) Then
                    ' Here the value test comes before the Model test. Because AndAlso needs both
                    ' to hold, the outcome is the same as in the sibling setters that test Model
                    ' first.
                    mbAudit = True
                    msData.APB_Enter = Value
                    mbDownload = True
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.APB_Exit.
        ''' </summary>
        <Category("Alarm Configuration")> _
          <DisplayName("Alarm Mode - Access Denied")> _
          <Description("Alarm condition on Access Denied to wake up lockset.")> _
             <PropertyOrder(147)> _
          <PropertyAttributesProvider("DynamicDisabler")> _
          <TypeConverter(GetType(FlagsEnumDescriptionAttribute))> _
             <Editor(GetType(FlagEnumUIEditor), GetType(UITypeEditor))>
            Public Property ASSAAlarmModeAccessDenied As enumAlarmModeAssaVS2
            Get
                ' As with the other alarm modes, reading does not depend on Model, so a reader of
                ' another model shows the raw APB_Exit value here.
                Return DirectCast(msData.APB_Exit, enumAlarmModeAssaVS2)
            End Get
            Set(ByVal Value As enumAlarmModeAssaVS2)
                ' Dropped for any Model other than ASSAABLOY_AGH420.
                If (Me.Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.APB_Exit <> Value) Then
                    mbAudit = True
                    msData.APB_Exit = Value
                    mbDownload = True
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.DenyCount_Limit.
        ''' </summary>
        <Category("Alarm Configuration")> _
          <DisplayName("Alarm Mode - Door Secured")> _
          <Description("Alarm condition on Door Secured to wake up lockset.")> _
             <PropertyOrder(149)> _
          <PropertyAttributesProvider("DynamicDisabler")> _
          <TypeConverter(GetType(FlagsEnumDescriptionAttribute))> _
             <Editor(GetType(FlagEnumUIEditor), GetType(UITypeEditor))>
            Public Property ASSAAlarmModeDoorSecured As enumAlarmModeAssaVS2
            Get
                ' DenyCount_Limit is read with no Model test. For a model whose setter is blocked,
                ' the value shown is whatever was already stored in that field.
                Return DirectCast(msData.DenyCount_Limit, enumAlarmModeAssaVS2)
            End Get
            Set(ByVal Value As enumAlarmModeAssaVS2)
                ' Dropped for any Model other than ASSAABLOY_AGH420.
                If (Me.Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.DenyCount_Limit <> Value) Then
                    mbAudit = True
                    msData.DenyCount_Limit = Value
                    mbDownload = True
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.PairedReaderID.
        ''' </summary>
        <Category("Alarm Configuration")> _
          <DisplayName("Alarm Mode - Door Forced")> _
          <Description("Alarm condition on Door Forced to wake up lockset.")> _
             <PropertyOrder(150)> _
          <PropertyAttributesProvider("DynamicDisabler")> _
          <TypeConverter(GetType(FlagsEnumDescriptionAttribute))> _
             <Editor(GetType(FlagEnumUIEditor), GetType(UITypeEditor))>
            Public Property ASSAAlarmModeDoorForced As enumAlarmModeAssaVS2
            Get
                ' Of the eight alarm-mode properties, this is the only one whose setter has no
                ' Model test, so PairedReaderID is the only alarm-mode field a non-matching model
                ' can change.
                Return DirectCast(msData.PairedReaderID, enumAlarmModeAssaVS2)
            End Get
            Set(ByVal Value As enumAlarmModeAssaVS2)
                ' This setter has no Model condition, so it stores the value for every model.
                If (msData.PairedReaderID <> Value) Then
                    ' A change raises the same three flags as the gated alarm modes, with mbAudit
                    ' set before the store and mbDownload and mbDirty after it.
                    mbAudit = True
                    msData.PairedReaderID = Value
                    mbDownload = True
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.DoorContact_PreAlarmTime.
        ''' </summary>
        <Category("Alarm Configuration")> _
          <DisplayName("Alarm Mode - Key Override")> _
          <Description("Alarm condition on Key Override to wake up lockset.")> _
             <PropertyOrder(152)> _
          <PropertyAttributesProvider("DynamicDisabler")> _
          <TypeConverter(GetType(FlagsEnumDescriptionAttribute))> _
             <Editor(GetType(FlagEnumUIEditor), GetType(UITypeEditor))>
            Public Property ASSAAlarmModeKeyOverride As enumAlarmModeAssaVS2
            Get
                ' DoorContact_PreAlarmTime holds the key-override alarm bits, which are read back
                ' with the same flags-enum cast as the other alarm modes.
                Return DirectCast(msData.DoorContact_PreAlarmTime, enumAlarmModeAssaVS2)
            End Get
            Set(ByVal Value As enumAlarmModeAssaVS2)
                ' Dropped for any Model other than ASSAABLOY_AGH420.
                If (Me.Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.DoorContact_PreAlarmTime <> Value) Then
                    mbAudit = True
                    msData.DoorContact_PreAlarmTime = Value
                    mbDownload = True
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.DoorContact_PanelID.
        ''' </summary>
        <Category("Alarm Configuration")> _
          <DisplayName("Alarm Mode - Door Ajar")> _
          <Description("Alarm condition on Door Ajar to wake up lockset.")> _
             <PropertyOrder(151)> _
          <PropertyAttributesProvider("DynamicDisabler")> _
          <TypeConverter(GetType(FlagsEnumDescriptionAttribute))> _
             <Editor(GetType(FlagEnumUIEditor), GetType(UITypeEditor))>
            Public Property ASSAAlarmModeDoorAjar As enumAlarmModeAssaVS2
            Get
                ' PropertyOrder gives the grid order Access Denied 147, Access Grant 148, Door
                ' Secured 149, Door Forced 150, Door Ajar 151, Key Override 152, REX Held 153 and
                ' Low Battery 154. This is independent of the order in which the properties are
                ' declared here.
                Return DirectCast(msData.DoorContact_PanelID, enumAlarmModeAssaVS2)
            End Get
            Set(ByVal Value As enumAlarmModeAssaVS2)
                ' Dropped for any Model other than ASSAABLOY_AGH420.
                If (Me.Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.DoorContact_PanelID <> Value) Then
                    mbAudit = True
                    msData.DoorContact_PanelID = Value
                    mbDownload = True
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.DoorContact_Input.
        ''' </summary>
        <Category("Alarm Configuration")> _
          <DisplayName("Alarm Mode - Low Battery")> _
          <Description("Alarm condition on Low Battery to wake up lockset.")> _
          <PropertyOrder(154)> _
          <PropertyAttributesProvider("DynamicDisabler")> _
          <TypeConverter(GetType(FlagsEnumDescriptionAttribute))> _
          <Editor(GetType(FlagEnumUIEditor), GetType(UITypeEditor))>
        Public Property ASSAAlarmModeLowBattery As enumAlarmModeAssaVS2
            Get
                ' Low Battery has the highest order, 154, so it is listed last of the alarm modes
                ' even though REX Held (153) is declared before all of them.
                Return DirectCast(msData.DoorContact_Input, enumAlarmModeAssaVS2)
            End Get
            Set(ByVal value As enumAlarmModeAssaVS2)
                ' Dropped for any Model other than ASSAABLOY_AGH420.
                If (Me.Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.DoorContact_Input <> value) Then
                    mbAudit = True
                    msData.DoorContact_Input = value
                    mbDownload = True
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Kept in the REX2_HoldTime slot. The SecondRexDisabler provider controls whether it can
        ''' be edited.
        ''' </summary>
        <Category("Communications")> _
          <DisplayName("Communication Failure Time Unit")> _
          <Description("The unit of time before a communication loss is reported.")> _
            <PropertyOrder(56)> _
          <PropertyAttributesProvider("SecondRexDisabler")> _
          <AdvancedProperty(True)> _
          <TypeConverter(GetType(EnumDescriptionAttribute))>
          Public Property ASSACommFailUnit As enumASSACommFailUnit
            Get
                ' The getter reads through Me.REX2_HoldTime(), while the setter compares against
                ' and writes msData.REX2_HoldTime directly. The unit therefore reads back as
                ' whatever that member returns for the stored field.
                Return DirectCast(Me.REX2_HoldTime(), enumASSACommFailUnit)
            End Get
            Set(ByVal value As enumASSACommFailUnit)
                ' Only ASSAABLOY_AGH420 accepts a change; for other models the unit stays as it
                ' was.
                If (Me.Model = enumModel.ASSAABLOY_AGH420 AndAlso msData.REX2_HoldTime <> value) Then
                    mbAudit = True
                    msData.REX2_HoldTime = value
                    mbDownload = True
                    mbDirty = True
                End If
            End Set
        End Property


        ''' <summary>
        ''' msData.ExtendedFeatureState is also the backing field for ASSAiClassReaderMode, so
        ''' setting either property changes what the other returns.
        ''' </summary>
        <Category("Modes")> _
          <DisplayName("Extended Feature")> _
          <Description("Specifies the Extended Feature set for this reader and can be changed by override commands.")> _
          <PropertyOrder(37)> _
          <PropertyAttributesProvider("DynamicDisabler")> _
          <TypeConverter(GetType(EnumDescriptionAttribute))> _
          Public Property ExtendedFeatureState() As enumExtendedFeatureSet
             Get
                 ' The same stored number is read as enumExtendedFeatureSet here and as
                 ' enumiClassReaderMode by ASSAiClassReaderMode, so a member of one enum shows up
                 ' as whichever member of the other has that number.
                 Return DirectCast(msData.ExtendedFeatureState, enumExtendedFeatureSet)
             End Get
             Set(ByVal Value As enumExtendedFeatureSet)
                ' Because the Select Case sits inside this guard, re-selecting the current feature
                ' set does not reapply Options_DoublePresentation. For example, with Classroom
                ' stored and Options_DoublePresentation later turned off, choosing Classroom again
                ' leaves it off.
                If (msData.ExtendedFeatureState <> Value) Then
                    mbAudit = True
                    msData.ExtendedFeatureState = Value
                    mbDirty = True
                    mbDownload = True

                    ' Only None and Classroom change Options_DoublePresentation: None clears it
                    ' and Classroom sets it. Any other feature set leaves it as it was.
                    Select Case Value
                        ' Options_DoublePresentation is assigned on Me, not through msData, and
                        ' only after the new feature set and the three flags are already in place.
                        Case enumExtendedFeatureSet.None
                            Options_DoublePresentation = False
                        Case enumExtendedFeatureSet.Classroom
                            Options_DoublePresentation = True
                    End Select
                End If
             End Set
         End Property


        ''' <summary>
        ''' Shares msData.ExtendedFeatureState with ExtendedFeatureState, but this setter never
        ''' updates Options_DoublePresentation.
        ''' </summary>
        <Category("General")> _
         <DisplayName("iClass Mode")> _
         <Description("Specifies the iClass Reader mode for this lockset.")> _
         <PropertyOrder(37)> _
         <PropertyAttributesProvider("DynamicDisabler")> _
         <TypeConverter(GetType(EnumDescriptionAttribute))> _
         Public Property ASSAiClassReaderMode() As enumiClassReaderMode
            Get
                ' Reading casts the shared field to enumiClassReaderMode, so after
                ' ExtendedFeatureState is set this getter returns the member with the same number,
                ' or a bare number if none matches.
                Return DirectCast(msData.ExtendedFeatureState, enumiClassReaderMode)
            End Get
            Set(value As enumiClassReaderMode)
                ' The guard compares numbers across the two enums. Choosing a mode whose number
                ' equals the stored feature set counts as no change and raises no flag.
                If (msData.ExtendedFeatureState <> value) Then
                    mbAudit = True
                    msData.ExtendedFeatureState = value
                    mbDirty = True
                    mbDownload = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' The flag editor can combine several format bits, and the getter returns them as one
        ''' enumNXTFormat value. Code that checks for one format must therefore mask with And rather
        ''' than compare for equality.
        ''' </summary>
        <Category("General")> _
         <DisplayName("NXT Credential Format")> _
        <AdvancedProperty(True)> _
         <PropertyOrder(5)> _
         <PropertyAttributesProvider("DynamicDisabler")> _
         <TypeConverter(GetType(FlagsEnumDescriptionAttribute))> _
         <Editor(GetType(FlagEnumUIEditor), GetType(UITypeEditor))> _
         <Description("Specifies the credential format for this NXT reader.")> _
         Public Property NXTFormat() As enumNXTFormat
            Get
                ' The combined bits are returned as stored; a stored 0 has no format bit set.
                Return DirectCast(msData.NXTFormat, enumNXTFormat)
            End Get
            Set(value As enumNXTFormat)
                ' The value is stored in msData.NXTFormat and raises the audit and dirty flags but
                ' not mbDownload.
                If (msData.NXTFormat <> value) Then
                    mbAudit = True
                    msData.NXTFormat = value
                    mbDirty = True
                End If
            End Set
        End Property


        ''' <summary>
        ''' BeeperControl uses the DoorContactDisabler provider, the same one as AlarmShunt and
        ''' AlarmShuntDelay, so its enablement is decided together with theirs rather than by
        ''' DynamicDisabler.
        ''' </summary>
        <Category("Door Contact")> _
            <DisplayName("Beeper Control")> _
            <PropertyAttributesProvider("DoorContactDisabler")> _
            <TypeConverter(GetType(EnumDescriptionAttribute))> _
            <Description("The Beeper control mode for this reader.")> _
            <PropertyOrder(81)> _
            Public Property BeeperControl As enumBeeperControl
            Get
                Return DirectCast(msData.BeeperControl, enumBeeperControl)
            End Get
            Set(ByVal Value As enumBeeperControl)
                ' A change raises mbAudit, mbDirty and mbDownload, unlike AlarmShuntDelay in the
                ' same category, which does not raise mbDownload.
                If (msData.BeeperControl <> Value) Then
                    mbAudit = True
                    msData.BeeperControl = Value
                    mbDirty = True
                    mbDownload = True
                End If
            End Set
        End Property

          ''' <summary>
          ''' Several OSDP properties share PropertyOrder 75, so their order within the category is
          ''' not set by that attribute.
          ''' </summary>
          <Category("OSDP Settings")> _
            <DisplayName("Baud Rate")> _
         <AdvancedProperty(True)> _
            <PropertyOrder(75)> _
            <PropertyAttributesProvider("DynamicDisabler")> _
            <DefaultValue(1)> _
            <TypeConverter(GetType(EnumDescriptionAttribute))> _
            <Description("Specifies the baud rate to the OSDP reader.")> _
            Public Property [OSDPBaudRate] As enumOSDPBaudRate
            Get
                ' A stored 0 is treated as unset and replaced with 1, which matches
                ' DefaultValue(1). This read writes into msData but raises no flags, so the object
                ' is not marked dirty by it.
                If msData.OSDPBaudRate = 0 Then
                    ' For example, a record holding OSDPBaudRate 0 reads as 1 the first time the
                    ' getter runs, and from then on msData holds 1 even though no flag was raised.
                    msData.OSDPBaudRate = 1
                End If

                Return DirectCast(msData.OSDPBaudRate, enumOSDPBaudRate)
            End Get
            Set(ByVal Value As enumOSDPBaudRate)
                ' Setting 0 is accepted and flagged, but the next read turns it back into 1.
                ' Setting 1 after such a read counts as no change, because the getter has already
                ' stored 1.
                If (msData.OSDPBaudRate <> Value) Then
                    mbAudit = True
                    msData.OSDPBaudRate = Value
                    mbDirty = True
                    mbDownload = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.OSDPAddress. DefaultValue(0) lets the grid show 0 as the default.
        ''' </summary>
        <Category("OSDP Settings")> _
            <DisplayName("Address")> _
         <AdvancedProperty(True)> _
            <PropertyOrder(75)> _
            <PropertyAttributesProvider("DynamicDisabler")> _
            <DefaultValue(0)> _
            <TypeConverter(GetType(EnumDescriptionAttribute))> _
            <Description("Specifies the address of the OSDP reader.")> _
            Public Property [OSDPAddress] As enumOSDPAddress
            Get
                ' No zero substitution happens here, unlike OSDPBaudRate: a stored 0 is returned
                ' as address 0, which matches DefaultValue(0).
                Return DirectCast(msData.OSDPAddress, enumOSDPAddress)
            End Get
            Set(ByVal Value As enumOSDPAddress)
                If (msData.OSDPAddress <> Value) Then
                    mbAudit = True
                    msData.OSDPAddress = Value
                    mbDirty = True
                    mbDownload = True
                End If
            End Set
        End Property


        ''' <summary>
        ''' This Boolean uses the same converter as the Options properties. A real change stores
        ''' first and then raises all three flags.
        ''' </summary>
        <Category("OSDP Settings")> _
            <PropertyOrder(75)> _
            <PropertyAttributesProvider("DynamicDisabler")> _
            <AdvancedProperty(True)> _
            <Description("Enables Secure Channel communications to this OSDP reader.")> _
            <DisplayName("Secure Channel")> _
            <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
            Public Property OSDPSecureChannel As Boolean
            Get
                Return msData.OSDPSecureChannel
            End Get
            Set(value As Boolean)
                If (msData.OSDPSecureChannel <> value) Then
                    msData.OSDPSecureChannel = value
                    mbDirty = True
                    mbAudit = True
                    mbDownload = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like the other OSDP settings, it shares PropertyOrder 75 and raises mbDirty, mbAudit and
        ''' mbDownload only when the value actually changes.
        ''' </summary>
        <Category("OSDP Settings")> _
          <PropertyOrder(75)> _
          <PropertyAttributesProvider("DynamicDisabler")> _
          <AdvancedProperty(True)> _
          <Description("Enables additional OSDP diagnostic tracing.")> _
          <DisplayName("OSDP Trace")> _
          <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
          Public Property OSDPTracing As Boolean
            Get
                Return msData.OSDPTracing
            End Get
            Set(value As Boolean)
                If (msData.OSDPTracing <> value) Then
                    msData.OSDPTracing = value
                    mbDirty = True
                    mbAudit = True
                    mbDownload = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' The grid shows this as "Disable AutoDiscovery", but the value is kept in
        ''' msData.OSDPSmartCard.
        ''' </summary>
        <Category("OSDP Settings")> _
          <PropertyOrder(75)> _
          <PropertyAttributesProvider("DynamicDisabler")> _
          <AdvancedProperty(True)> _
          <Description("Disable AutoDiscovery of OSDP addresses.")> _
          <DisplayName("Disable AutoDiscovery")> _
          <TypeConverter(GetType(ALBEDEXBoolAttribute))> _
          Public Property OSDPSmartCard As Boolean
            Get
                ' The getter returns the stored flag with no inversion, so True from this property
                ' corresponds to the grid's "Disable AutoDiscovery" label being on.
                Return msData.OSDPSmartCard
            End Get
            Set(value As Boolean)
                If (msData.OSDPSmartCard <> value) Then
                    msData.OSDPSmartCard = value
                    mbDirty = True
                    mbAudit = True
                    mbDownload = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' The OSDP status setters write with no change check and raise no flags, so filling these
        ''' in never marks the object for audit, save or download.
        ''' </summary>
        <Category("OSDP Status")> _
            <PropertyAttributesProvider("DynamicDisabler")> _
            <PropertyOrder(10)> _
            <DisplayName("Vendor")> _
            Public Property [OSDPStatusVendor] As String
            Get
                ' Vendor text is read back exactly as last written, and since the setter has no
                ' guard, assigning Nothing replaces any earlier value.
                Return msData.OSDPVendor
            End Get
            Set(ByVal Value As String)
                msData.OSDPVendor = Value
            End Set
        End Property

        ''' <summary>
        ''' PropertyOrder 12 puts Version after Model (11), although Version is declared before
        ''' Model here.
        ''' </summary>
        <Category("OSDP Status")> _
            <PropertyAttributesProvider("DynamicDisabler")> _
            <PropertyOrder(12)> _
            <DisplayName("Version")> _
            Public Property [OSDPStatusVersion] As String
            Get
                Return msData.OSDPVersion
            End Get
            Set(ByVal Value As String)
                msData.OSDPVersion = Value
            End Set
        End Property

        ''' <summary>
        ''' This is the reader's reported model string in msData.OSDPModel, a separate field from
        ''' the Model property whose value gates the alarm-mode setters. Writing it has no effect on
        ''' that gate.
        ''' </summary>
        <Category("OSDP Status")> _
            <PropertyAttributesProvider("DynamicDisabler")> _
            <PropertyOrder(11)> _
            <DisplayName("Model")> _
            Public Property [OSDPStatusModel] As String
            Get
                Return msData.OSDPModel
            End Get
            Set(ByVal Value As String)
                msData.OSDPModel = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.LockType. Statistics_SRSSI uses the same field, so writing either
        ''' property changes what the other returns.
        ''' </summary>
        <Category("SimonsVoss Extended")> _
         <DisplayName("Check-In Configuration")> _
        <AdvancedProperty(True)> _
            <TypeConverter(GetType(EnumDescriptionAttribute))> _
            <Description("Specifies the I'm Alive option for this device.")> _
            <PropertyOrder(11)> _
            <PropertyAttributesProvider("DynamicDisabler")> _
            Public Property CheckInInterval As enumCheckInInterval
            Get
                ' The shared LockType number is cast to enumCheckInInterval. After
                ' Statistics_SRSSI stores -70, for example, this getter returns the enum value
                ' -70, which need not be a named member.
                Return DirectCast(msData.LockType, enumCheckInInterval)
            End Get
            Set(ByVal Value As enumCheckInInterval)
                ' A change here raises all three flags and also changes what Statistics_SRSSI
                ' reports, since both properties read LockType.
                If (msData.LockType <> Value) Then
                    mbAudit = True
                    msData.LockType = Value
                    mbDirty = True
                    mbDownload = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.SecondCredentialTimeout.
        ''' </summary>
        <Category("SimonsVoss Extended")> _
        <DisplayName("Wake-UP Period")> _
       <AdvancedProperty(True)> _
        <TypeConverter(GetType(EnumDescriptionAttribute))> _
        <Description("Specifies the Wake-UP Period Mode for this device.")> _
        <PropertyOrder(10)> _
        <PropertyAttributesProvider("DynamicDisabler")> _
        Public Property WakeUpMode As enumWakeUpMode
            Get
                ' The wake-up mode is the number in SecondCredentialTimeout, cast to
                ' enumWakeUpMode without a range check.
                Return DirectCast(msData.SecondCredentialTimeout, enumWakeUpMode)
            End Get
            Set(ByVal Value As enumWakeUpMode)
                If (msData.SecondCredentialTimeout <> Value) Then
                    mbAudit = True
                    msData.SecondCredentialTimeout = Value
                    mbDirty = True
                    mbDownload = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.LockOutRetries.
        ''' </summary>
        <Category("SimonsVoss Extended")> _
       <DisplayName("Leading Zeros")> _
      <AdvancedProperty(True)> _
       <TypeConverter(GetType(EnumDescriptionAttribute))> _
       <Description("Specifies the treatement of leading zeros of a credential for this device.")> _
       <PropertyOrder(12)> _
       <PropertyAttributesProvider("DynamicDisabler")> _
       Public Property LeadingZeros As enumLeadingZeros
            Get
                ' LockOutRetries carries the leading-zeros choice. Nothing here limits it to the
                ' members of enumLeadingZeros.
                Return DirectCast(msData.LockOutRetries, enumLeadingZeros)
            End Get
            Set(ByVal Value As enumLeadingZeros)
                If (msData.LockOutRetries <> Value) Then
                    mbAudit = True
                    msData.LockOutRetries = Value
                    mbDirty = True
                    mbDownload = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored in msData.LockOutDuration.
        ''' </summary>
        <Category("SimonsVoss Extended")> _
      <DisplayName("Send Configuration")> _
      <AdvancedProperty(True)> _
      <TypeConverter(GetType(EnumDescriptionAttribute))> _
      <Description("Specifies how to handle configuration for this device.")> _
      <PropertyOrder(13)> _
      <PropertyAttributesProvider("DynamicDisabler")> _
      Public Property SendConfiguration As enumSendConfiguration
            Get
                ' LockOutDuration carries the send-configuration choice, and a change raises
                ' mbAudit, mbDirty and mbDownload like the other settings in this category.
                Return DirectCast(msData.LockOutDuration, enumSendConfiguration)
            End Get
            Set(ByVal Value As enumSendConfiguration)
                If (msData.LockOutDuration <> Value) Then
                    mbAudit = True
                    msData.LockOutDuration = Value
                    mbDirty = True
                    mbDownload = True
                End If
            End Set
        End Property


        ''' <summary>
        ''' Reader statistics are kept in msData.LoginName, HardwareServerName, Password and
        ''' LockType. Their setters raise none of the audit, dirty or download flags.
        ''' </summary>
        <Category("Reader Statistics")> _
        <DisplayName("Last Connect Time")> _
      <AdvancedProperty(True)> _
        <Description("Last Connect Time for this reader when reporting statistics.")> _
        <PropertyOrder(12)> _
        <PropertyAttributesProvider("StatisticsDisabler")> _
        Public Property Statistics_LastConnectTime As String
            Get
                ' The last connect time is kept as text in LoginName, and this class does no date
                ' parsing or formatting on it.
                Return msData.LoginName
            End Get
            Set(ByVal Value As String)
                ' A changed value is written without setting any flag.
                If (msData.LoginName <> Value) Then
                    msData.LoginName = Value

                End If
            End Set
        End Property


        ''' <summary>
        ''' Stored in msData.HardwareServerName. The getter returns the stored string as it is, and
        ''' no percentage scaling happens in this class.
        ''' </summary>
        <Category("Reader Statistics")> _
        <DisplayName("Battery level voltage (VBAT)")> _
      <AdvancedProperty(True)> _
        <Description("The battery percentage calculation is scaled so that any voltage over 6V is 100% and any voltage 4V or lower is 0%. Theoretically four new AA batteries will have a voltage of 6.2V. The reader shuts down when the battery level reaches 3.6V.")> _
        <PropertyOrder(13)> _
        <PropertyAttributesProvider("StatisticsDisabler")> _
        Public Property Statistics_VBAT As String
            Get
                ' The value is returned exactly as the setter received it, so the grid shows
                ' whatever text the caller supplied.
                Return msData.HardwareServerName
            End Get
            Set(ByVal Value As String)
                If (msData.HardwareServerName <> Value) Then
                    msData.HardwareServerName = Value

                End If
            End Set
        End Property


        ''' <summary>
        ''' Stored in msData.Password as a plain string.
        ''' </summary>
        <Category("Reader Statistics")> _
        <DisplayName("External supply voltage (VEXT)")> _
      <AdvancedProperty(True)> _
        <Description("External supply voltage (VEXT) for readers such as a dormakaba WAC that use an external power supply.")> _
        <PropertyOrder(14)> _
        <PropertyAttributesProvider("StatisticsDisabler")> _
        Public Property Statistics_VEXT As String
            Get
                ' The VEXT text is kept in the Password field and read back as stored, with no
                ' conversion.
                Return msData.Password
            End Get
            Set(ByVal Value As String)
                If (msData.Password <> Value) Then
                    msData.Password = Value

                End If
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes msData.LockType, the same field that backs CheckInInterval, so a
        ''' statistics write here changes the check-in setting without flagging the object.
        ''' </summary>
        <Category("Reader Statistics")> _
        <DisplayName("Portal (SIO) RSSI (SRSSI)")> _
      <AdvancedProperty(True)> _
        <Description("The Portal RSSI value indicates the ACR power level received at the gateway. The theoretical maximum is zero, but this value should be 75dB or better.")> _
        <PropertyOrder(15)> _
        <PropertyAttributesProvider("StatisticsDisabler")> _
        Public Property Statistics_SRSSI As Integer
            Get
                ' The Integer is returned straight from LockType, so a choice made through
                ' CheckInInterval appears here as its underlying number.
                Return msData.LockType
            End Get
            Set(ByVal Value As Integer)
                ' The comparison is on the integer value, and no flags are raised on change.
                If (msData.LockType <> Value) Then
                    ' Because this write raises no flag, it replaces the check-in setting without
                    ' marking the object. Any later change elsewhere that raises mbDirty or
                    ' mbDownload carries whatever LockType holds at that point.
                    msData.LockType = Value

                End If
            End Set
        End Property

    End Class
    ' cReader 
