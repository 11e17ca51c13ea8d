' Exposes a reader's stored settings to a property grid. Each property reads and writes one field
' of the msData record, and its attributes set the grid category, order, editor and validator. The
' named provider methods on each property decide whether the grid disables that row. Most editable
' setters compare the new value with the stored one and only then raise mbAudit and mbDirty, and
' some also raise mbDownload. Several properties are alternative views of a single stored field
' under different enum types, so a write through one changes what the others show.
' ManufacturerModel's setter goes further and can adjust its own stored value,
' DoorUnlockScheduleID and Mode_Online.
Imports System.ComponentModel
Imports RenbeTra.SmartPropertyGrid
Imports ZenreRix

Partial Public Class cReader
    Inherits ObjectBase

#Region "Defines"
#End Region


#Region "ALBEDEX Public Properties"
    ''' <summary>
    ''' Threat level high flags
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Situation Manager"), DisplayName("Threat Level - High Extended"), Description("Additional action executed when threat level changes to High."),
    PropertyAttributesProvider("ThreatLevelDisabler")>
    <PropertyLook(GetType(PropertyCheckboxLook))>
    <PropertyFeel("checkbox")>
    <AdvancedProperty(True)> <PropertyOrder(140)>
    Public Property ThreatLevelHighFlags() As enumThreatLevelActionExtended
        Get
            Return msData.ThreatLevelHighFlags
        End Get
        Set(ByVal Value As enumThreatLevelActionExtended)
            ' The setter changes nothing and raises no flags when the value is equal. On a real
            ' change it sets mbAudit and mbDirty but never clears them, so changing the value back
            ' afterwards still leaves the object marked. The same compare-then-flag pattern
            ' repeats in the setters below.
            If msData.ThreatLevelHighFlags <> Value Then
                mbAudit = True
                msData.ThreatLevelHighFlags = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Two card enabled for Sagem stations
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Situation Manager"), DisplayName("Threat Level - Elevated Extended"), Description("Enable Two Card when threat level changes to High (MARSEC 2)."),
    PropertyAttributesProvider("ThreatLevelDisablerSagem")>
    <TypeConverter(GetType(ALBEDEXBoolAttribute))>
    <AdvancedProperty(True)> <PropertyOrder(140)>
    Public Property ThreatLevelHighFlagsSagem() As Boolean
        Get
            ' Returns True only when the stored flags equal TwoCardEnabled exactly. If the
            ' checkbox editor of ThreatLevelHighFlags has combined TwoCardEnabled with another
            ' bit, this Boolean view reads False even though two-card is among the flags.
            If ThreatLevelHighFlags = enumThreatLevelActionExtended.TwoCardEnabled Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                ' Assigns through the ThreatLevelHighFlags property rather than msData, so the
                ' compare-and-flag logic of that setter applies. Setting True replaces any other
                ' stored bits with TwoCardEnabled alone.
                ThreatLevelHighFlags = enumThreatLevelActionExtended.TwoCardEnabled
            Else
                ' Clearing the Boolean writes None, which also discards any other flag bits set
                ' through ThreatLevelHighFlags. For example, with TwoCardEnabled plus another bit
                ' stored, the getter reads False, and assigning False then drops both bits.
                ThreatLevelHighFlags = enumThreatLevelActionExtended.None
            End If
        End Set
    End Property

    ''' <summary>
    ''' Action executed when the Situation Manager is changed to this level
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Situation Manager"), DisplayName("Threat Level - Severe"), Description("The action executed when the Situation Manager is changed to this level."),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    <AdvancedProperty(True)> <PropertyOrder(141)>
    Public Property ThreatLevelSevere() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelSevere
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            ' Same compare-then-flag rule as the other setters. ThreatLevelSevereSagem and
            ' ThreatLevelSeverePXL below read and write this same field.
            If msData.ThreatLevelSevere <> Value Then
                mbAudit = True
                msData.ThreatLevelSevere = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is a second view of msData.ThreatLevelSevere, typed as enumThreatLevelActionSagem. It
    ''' has the same category, display name and order as ThreatLevelSevere. A value stored through
    ''' any of the three variants is read back by the others as the same underlying number,
    ''' interpreted in their own enum.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Severe"), Description("The action executed when the Situation Manager is changed to this level (MARSEC 3)."),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    <AdvancedProperty(True)> <PropertyOrder(141)>
    Public Property ThreatLevelSevereSagem() As enumThreatLevelActionSagem
        Get
            ' The stored number is returned as it is and interpreted as
            ' enumThreatLevelActionSagem. No mapping is done between the three enum types.
            Return msData.ThreatLevelSevere
        End Get
        Set(ByVal Value As enumThreatLevelActionSagem)
            If msData.ThreatLevelSevere <> Value Then
                mbAudit = True
                msData.ThreatLevelSevere = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the third view of the same msData.ThreatLevelSevere field, typed as
    ''' enumThreatLevelActionPXL. Writes here overwrite what ThreatLevelSevere and
    ''' ThreatLevelSevereSagem return.
    ''' </summary>
    <Category("Situation Manager"), DisplayName("Threat Level - Severe"), Description("The action executed when the Situation Manager is changed to this level."),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    <AdvancedProperty(True)> <PropertyOrder(141)>
    Public Property ThreatLevelSeverePXL() As enumThreatLevelActionPXL
        Get
            Return msData.ThreatLevelSevere
        End Get
        Set(ByVal Value As enumThreatLevelActionPXL)
            If msData.ThreatLevelSevere <> Value Then
                mbAudit = True
                msData.ThreatLevelSevere = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' threat level severe flags
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Situation Manager"), DisplayName("Threat Level - Severe Extended"), Description("Additional action executed when threat level changes to Severe."),
    PropertyAttributesProvider("ThreatLevelDisabler")>
    <PropertyLook(GetType(PropertyCheckboxLook))>
    <PropertyFeel("checkbox")>
    <AdvancedProperty(True)> <PropertyOrder(142)>
    Public Property ThreatLevelSevereFlags() As enumThreatLevelActionExtended
        Get
            Return msData.ThreatLevelSevereFlags
        End Get
        Set(ByVal Value As enumThreatLevelActionExtended)
            ' Like the High flags, this holds a combination of enumThreatLevelActionExtended bits
            ' edited as checkboxes. Only a changed combination raises the flags.
            If msData.ThreatLevelSevereFlags <> Value Then
                mbAudit = True
                msData.ThreatLevelSevereFlags = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Two card enabled for Sagem stations
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Situation Manager"), DisplayName("Threat Level - Elevated Extended"), Description("Enable Two Card when threat level changes to Severe (MARSEC 3)."),
    PropertyAttributesProvider("ThreatLevelDisablerSagem")>
    <TypeConverter(GetType(ALBEDEXBoolAttribute))>
    <AdvancedProperty(True)> <PropertyOrder(142)>
    Public Property ThreatLevelSevereFlagsSagem() As Boolean
        Get
            ' Exact equality again: any extra bit beside TwoCardEnabled makes this Boolean view
            ' report False.
            If ThreatLevelSevereFlags = enumThreatLevelActionExtended.TwoCardEnabled Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                ' Writes through ThreatLevelSevereFlags so the audit and dirty flags follow that
                ' setter's rules. True replaces the whole combination with TwoCardEnabled, and
                ' False resets it to None.
                ThreatLevelSevereFlags = enumThreatLevelActionExtended.TwoCardEnabled
            Else
                ThreatLevelSevereFlags = enumThreatLevelActionExtended.None
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is kept as a Decimal. The attribute only chooses an editor that presents it as
    ''' degrees, minutes and seconds, so no conversion happens in this property.
    ''' </summary>
    <Category("Coordinates"), DisplayName("Latitude"), Description("The geographic coordinate used in global navigation for north-south measurement."),
    PropertyAttributesProvider("DynamicDisabler")>
    <AdvancedProperty(True)> <PropertyOrder(150)>
    <PropertyLook(GetType(SpgSfpeAdapter.PropertyLatLongLook), SpgSfpeAdapter.LatLongContent.Latitude, 4, 0, "No latitude", "No longitude", RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatLongEditor.VisibleFieldsMode.DegreesMinutesSeconds)>
    <PropertyFeel("FeelLatLong")>
    Public Property Latitude() As Decimal
        Get
            Return msData.Latitude
        End Get
        Set(ByVal Value As Decimal)
            ' Decimal equality is numeric, so assigning 12.50 when 12.5 is stored counts as no
            ' change and raises no flags.
            If Not msData.Latitude = Value Then
                mbAudit = True
                msData.Latitude = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("Coordinates"), DisplayName("Longitude"), Description("The geographic coordinate used in global navigation for east-west measurement."),
    PropertyAttributesProvider("DynamicDisabler")>
    <AdvancedProperty(True)> <PropertyOrder(151)>
    <PropertyLook(GetType(SpgSfpeAdapter.PropertyLatLongLook), SpgSfpeAdapter.LatLongContent.Longitude, 0, 4, "No latitude", "No longitude", RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatLongEditor.VisibleFieldsMode.DegreesMinutesSeconds)>
    <PropertyFeel("FeelLatLong")>
    Public Property Longitude() As Decimal
        Get
            Return msData.Longitude
        End Get
        Set(ByVal Value As Decimal)
            If Not msData.Longitude = Value Then
                mbAudit = True
                msData.Longitude = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides the account from the grid. It stays settable from code with the usual
    ''' compare-then-flag behaviour.
    ''' </summary>
    <Category("General"), Browsable(False), DisplayName("Account"), Description("The account that this object is assigned"),
    PropertyAttributesProvider("DynamicDisabler"), MergableProperty(False)>
    <PropertyOrder(8)>
    Public Property AccountID() As String
        Get
            Return msData.AccountID
        End Get
        Set(ByVal value As String)
            ' In Visual Basic a string compared with = treats Nothing and "" as equal. Replacing a
            ' stored Nothing with an empty string therefore raises no flags. This applies to every
            ' string property here.
            If Not msData.AccountID = value Then
                mbAudit = True
                msData.AccountID = value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("General"), DisplayName("Manufacturer Model"), Description("The manufacturer model of the reader. Some of these models (Sagem Morpho,Sargent, or keypad readers) must be set for proper operation. Other selections are just additional descriptions and do not affect operations."),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    <PropertyOrder(7)>
    Public Property ManufacturerModel() As enumManufacturerModel
        Get
            ' The stored value is cast back to enumManufacturerModel. After the case that checks
            ' for a Wiegand interface, the cast can return 2 instead of the value last assigned.
            Return CType(msData.ManufacturerModel, enumManufacturerModel)
        End Get
        Set(ByVal Value As enumManufacturerModel)
            ' The side effects below run only on a real change. They run after the new value is
            ' already stored, so the checks that follow read the updated manufacturer model.
            If msData.ManufacturerModel <> Value Then
                mbAudit = True
                msData.ManufacturerModel = Value
                mbDirty = True

                'GALRIBEX readers need model updated
                Select Case Model
                    ' Only these GALRIBEX models are marked for re-download when the manufacturer
                    ' model changes. The other cases listed leave mbDownload untouched.
                    Case enumModel.GALRIBEX_MSC_RDR, enumModel.GALRIBEX_MSC_RDR_SLAVE, enumModel.GALRIBEX_MSC_MIFARE, enumModel.GALRIBEX_MSC_MIFARE_EXIT
                        ' For these four models, a manufacturer change also raises mbDownload.
                        ' Every other model leaves mbDownload as it was.
                        mbDownload = True
                    Case enumModel.DORMAKABA_WAC
                        ' When CheckIfReaderHasWiegandInterface returns False, the model just
                        ' assigned is overwritten with the raw value 2. The write goes straight to
                        ' msData rather than through the property, so the setter is not re-entered
                        ' and no second change is recorded.
                        If Not CheckIfReaderHasWiegandInterface() Then
                            msData.ManufacturerModel = 2
                        End If
                    ' The two empty cases below, like any model not listed, make no model-specific
                    ' change.
                    Case enumModel.GALRIBEX_NXT_RDR_SLAVE
                    Case enumModel.GALRIBEX_MIFARE
                End Select

                ' This test reads the property after the possible overwrite above, so it compares
                ' against the final stored value. A match empties DoorUnlockScheduleID through
                ' that property.
                If ManufacturerModel = enumManufacturerModel.APERIO_C100 Then
                    DoorUnlockScheduleID = ""
                End If

                'Not applicable for reader without keypad
                If CheckIfReaderHasKeypad() = False Then
                    ' Only runs when CheckIfReaderHasKeypad returns False. In that case any of the
                    ' three listed modes is collapsed to CardOnly, and other modes are kept. For
                    ' example, CardorKeypad becomes CardOnly, while a current CardOnly is
                    ' reassigned the same value.
                    Select Case Me.Mode_Online
                        Case enumReaderMode.CardandPinKeypad, enumReaderMode.CardorKeypad, enumReaderMode.CardOnly
                            Me.Mode_Online = enumReaderMode.CardOnly
                    End Select
                End If
            End If
        End Set
    End Property

    <Category("General"), DisplayName("IP Address"), Description("The IP Address or DHCP name used when connecting across the network."),
    PropertyAttributesProvider("DynamicDisabler"), MergableProperty(False)>
    <PropertyOrder(9)>
    <PropertyLook(GetType(RenbeTra.SmartFieldPackEditor.IpAddress.IpAddressValueConverter))>
    <PropertyFeel("FeelIpAddress")>
    Public Property IP_Address() As String
        Get
            Return msData.IP_Address
        End Get
        Set(ByVal Value As String)
            If Not msData.IP_Address = Value Then
                mbAudit = True
                msData.IP_Address = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("General"), DisplayName("IP Port"), Description("The IP Port used when connecting across the network."),
    PropertyAttributesProvider("DynamicDisabler")>
    <PropertyOrder(10)>
    Public Property IP_Port() As Integer
        Get
            Return msData.IP_Port
        End Get
        Set(ByVal Value As Integer)
            If Not msData.IP_Port = Value Then
                mbAudit = True
                msData.IP_Port = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("General"), DisplayName("IP Port Outgoing"), Description("The outgoing IP Port used when connecting across the network."),
    PropertyAttributesProvider("DynamicDisabler")>
    <PropertyOrder(10)>
    Public Property IP_PortOutgoing() As Integer
        Get
            Return msData.IP_PortOutgoing
        End Get
        Set(ByVal Value As Integer)
            If Not msData.IP_PortOutgoing = Value Then
                mbAudit = True
                msData.IP_PortOutgoing = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("General"), DisplayName("Login"), Description("The Login Name used when connecting across the network."),
    PropertyAttributesProvider("DynamicDisabler")>
    <PropertyOrder(11)>
    Public Property LoginName() As String
        Get
            Return msData.LoginName
        End Get
        Set(ByVal Value As String)
            If Not msData.LoginName = Value Then
                mbAudit = True
                msData.LoginName = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The password is stored as given in msData. PropertyPasswordLook only affects how the grid
    ''' displays it.
    ''' </summary>
    <Category("General"), DisplayName("Password"), Description("The Password used when connecting across the network."),
    PropertyAttributesProvider("DynamicDisabler")>
    <PropertyLook(GetType(PropertyPasswordLook))>
    <PropertyOrder(12)>
    Public Property Password() As String
        Get
            Return msData.Password
        End Get
        Set(ByVal Value As String)
            If Not msData.Password = Value Then
                mbAudit = True
                msData.Password = Value
                mbDirty = True
            End If
        End Set
    End Property

    <Category("General"), DisplayName("Serial Number"), Description("The Serial Number of this reader.  Required if Sargent VS2 series reader."),
    PropertyAttributesProvider("DynamicDisabler"), MergableProperty(False)>
    <PropertyOrder(13)>
    Public Property SerialNumber() As String
        Get
            Return msData.SerialNumber
        End Get
        Set(ByVal Value As String)
            ' A changed serial number raises mbAudit and mbDirty for every model. Only the models
            ' matched below also raise mbDownload.
            If Not msData.SerialNumber = Value Then
                mbAudit = True
                msData.SerialNumber = Value
                mbDirty = True

                'APERIO readers need to re-download when data changes
                Select Case Me.Model
                    ' The To clause matches every enumModel value numerically between the two
                    ' bounds, inclusive. An enum member added inside that numeric range therefore
                    ' triggers a re-download too.
                    Case enumModel.APERIO_AH30, enumModel.APERIO_AH40,
                         enumModel.APERIO_GENERIC To enumModel.APERIO_CH140
                        mbDownload = True
                End Select
            End If
        End Set
    End Property

    <Category("General"), DisplayName("Hardware Server Name"), Description("The IP address or Computer name where the AMT driver resides."),
    PropertyAttributesProvider("DynamicDisabler")>
    <PropertyOrder(14)>
    Public Property HardwareServerName() As String
        Get
            Return msData.HardwareServerName
        End Get
        Set(ByVal Value As String)
            If Not msData.HardwareServerName = Value Then
                mbAudit = True
                msData.HardwareServerName = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' LockType shares its storage with PXLAlarmControlConfig below, so each reads the other's
    ''' writes.
    ''' </summary>
    <Category("Communications"), DisplayName("Network Interface Device"), Description("The type of network interface for this reader."),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    <PropertyOrder(15)>
    Public Property LockType() As enumLockType
        Get
            Return msData.LockType
        End Get
        Set(ByVal Value As enumLockType)
            If Not msData.LockType = Value Then
                mbAudit = True
                msData.LockType = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores into msData.LockType, the same field as LockType. The value is read and written under
    ''' enumPXLAlarmControlConfig, so its number is the same one LockType reports under
    ''' enumLockType.
    ''' </summary>
    <Category("Alarm Control"), DisplayName("Reader Configuration"), Description("The alarm control configuration for this reader."),
    PropertyAttributesProvider("DynamicDisabler")>
    <PropertyOrder(15)>
    Public Property PXLAlarmControlConfig() As enumPXLAlarmControlConfig
        Get
            Return msData.LockType
        End Get
        Set(ByVal Value As enumPXLAlarmControlConfig)
            If Not msData.LockType = Value Then
                mbAudit = True
                msData.LockType = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores into msData.REX1_DisableScheduleID, interpreted as enumPXLAlarmControlOffline.
    ''' Anything else that reads or writes that field sees the same number.
    ''' </summary>
    <Category("Alarm Control"), DisplayName("Offline Configuration"), Description("The offline configuration for this reader."),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    <PropertyOrder(15)>
    Public Property PXLAlarmControlOffline() As enumPXLAlarmControlOffline
        Get
            Return msData.REX1_DisableScheduleID
        End Get
        Set(ByVal Value As enumPXLAlarmControlOffline)
            If Not msData.REX1_DisableScheduleID = Value Then
                mbAudit = True
                msData.REX1_DisableScheduleID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Per its description, the offset is in seconds, so one hour east is 3600 and five hours west
    ''' is -18000. No range is enforced here.
    ''' </summary>
    <Category("TimeZone"), DisplayName("GMT Offset"), Description("The number of seconds for GMT offset."),
    PropertyAttributesProvider("DynamicDisabler")>
    <AdvancedProperty(True)> <PropertyOrder(17)>
    Public Property GMT_Offset() As Integer
        Get
            Return msData.GMT_Offset
        End Get
        Set(ByVal Value As Integer)
            If Not msData.GMT_Offset = Value Then
                msData.GMT_Offset = Value
                mbDirty = True
                ' A changed offset raises mbDownload along with mbDirty and mbAudit. The keypad
                ' feedback, second credential timeout and lockout properties below do the same.
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("General"), DisplayName("Visible Keypad Feedback"), Description("Determines the LED sequence during access attempts for this reader."),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(ALBEDEXBoolAttribute))>
    <PropertyOrder(18)>
    Public Property VisibleKeypadFeedback() As Boolean
        Get
            Return msData.VisibleKeypadFeedback
        End Get
        Set(ByVal Value As Boolean)
            If Not msData.VisibleKeypadFeedback = Value Then
                msData.VisibleKeypadFeedback = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The 10 to 45 bounds come from the grid validator attribute only. The setter stores any
    ''' integer, so a value assigned from code outside that range is kept as is.
    ''' </summary>
    <Category("General"), DisplayName("Second Credential Timeout"), Description("The amount of time between the first and second credential."),
        PropertyAttributesProvider("DynamicDisabler")>
    <AdvancedProperty(True)> <PropertyOrder(19)>
    <DefaultValue(10)>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 10, 45)>
    <PropertyFeel("trackbaredit")>
    Public Property SecondCredentialTimeout() As Integer
        Get
            Return msData.SecondCredentialTimeout
        End Get
        Set(ByVal Value As Integer)
            If Not msData.SecondCredentialTimeout = Value Then
                msData.SecondCredentialTimeout = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The grid validator limits this value to 0 through 255. As with the other validated
    ''' properties, the setter itself does no range check.
    ''' </summary>
    <Category("General"), DisplayName("Lock Out Retries"), Description("The number of failed access attempts before the credential is locked out for the lockout duration time."),
    PropertyAttributesProvider("DynamicDisabler")>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 255)>
    <PropertyFeel("trackbaredit")>
    <PropertyOrder(20)>
    Public Property LockOutRetries() As Integer
        Get
            Return msData.LockOutRetries
        End Get
        Set(ByVal Value As Integer)
            If Not msData.LockOutRetries = Value Then
                msData.LockOutRetries = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <Category("General"), DisplayName("Lock Out Duration"), Description("The amount of time the credential is locked out after lockout retry count has been reached."),
    PropertyAttributesProvider("DynamicDisabler")>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 255)>
    <PropertyFeel("trackbaredit")>
    <PropertyOrder(21)>
    Public Property LockOutDuration() As Integer
        Get
            Return msData.LockOutDuration
        End Get
        Set(ByVal Value As Integer)
            If Not msData.LockOutDuration = Value Then
                msData.LockOutDuration = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid by Browsable(False). It follows the usual compare-then-flag rule but
    ''' never raises mbDownload.
    ''' </summary>
    <Category("Options"), Browsable(False), DisplayName("Access Mode"),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    <PropertyOrder(89)>
    Public Property AccessMode() As enumAccessMode
        Get
            Return msData.AccessMode
        End Get
        Set(ByVal Value As enumAccessMode)
            If Not msData.AccessMode = Value Then
                mbAudit = True
                msData.AccessMode = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes msData.Stike_PanelID under enumBoardIdentifier.
    ''' </summary>
    <Category("Status"), DisplayName("Board Identifier"),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property BoardIdentifier As enumBoardIdentifier
        Get
            Return msData.Stike_PanelID
        End Get
        Set(value As enumBoardIdentifier)
            ' Writes are accepted only when Model is the single model in the Case. For any other
            ' model the assignment is silently ignored and no flags change, although the getter
            ' still returns the stored field. The three properties below behave the same way.
            Select Case Me.Model
                Case enumModel.ASSAABLOY_AGH420
                    If Not msData.Stike_PanelID = value Then
                        mbAudit = True
                        msData.Stike_PanelID = value
                        mbDirty = True
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Backed by msData.Stike_Output and accepted only for that same single model.
    ''' </summary>
    <Category("Status"), DisplayName("Board Manufacturer"),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property BoardManufacturer As enumBoardManufacturer
        Get
            Return msData.Stike_Output
        End Get
        Set(value As enumBoardManufacturer)
            Select Case Me.Model
                Case enumModel.ASSAABLOY_AGH420
                    If Not msData.Stike_Output = value Then
                        mbAudit = True
                        msData.Stike_Output = value
                        mbDirty = True
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Backed by msData.AltReader_ReaderPort and accepted only for that same single model.
    ''' </summary>
    <Category("Status"), DisplayName("Configuration Manufacturer"),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property ConfigurationManufacturer As enumConfigurationManufacturer
        Get
            Return msData.AltReader_ReaderPort
        End Get
        Set(value As enumConfigurationManufacturer)
            Select Case Me.Model
                Case enumModel.ASSAABLOY_AGH420
                    If Not msData.AltReader_ReaderPort = value Then
                        mbAudit = True
                        msData.AltReader_ReaderPort = value
                        mbDirty = True
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Backed by msData.DoorContact_CircuitType and accepted only for that same single model.
    ''' </summary>
    <Category("Status"), DisplayName("Power Supply"),
    PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property PowerSupply As enumPowerSupply
        Get
            Return msData.DoorContact_CircuitType
        End Get
        Set(value As enumPowerSupply)
            Select Case Me.Model
                Case enumModel.ASSAABLOY_AGH420
                    If Not msData.DoorContact_CircuitType = value Then
                        mbAudit = True
                        msData.DoorContact_CircuitType = value
                        mbDirty = True
                    End If
            End Select
        End Set
    End Property

    <Category("Status"), DisplayName("Last Connect Time"),
    PropertyAttributesProvider("DynamicDisabler")>
    Public Property LastConnectTime As Date
        Get
            Return msData.LastConnectTime
        End Get
        Set(value As Date)
            ' Status values are written unconditionally and raise none of mbAudit, mbDirty or
            ' mbDownload. Updating them does not mark the object as changed.
            msData.LastConnectTime = value
        End Set
    End Property

    <Category("Status"), DisplayName("Auxiliary Voltage"),
    PropertyAttributesProvider("DynamicDisabler")>
    Public Property AuxillaryVoltage As Decimal
        Get
            Return msData.AuxillaryVoltage
        End Get
        Set(value As Decimal)
            ' Same as LastConnectTime: stored directly, with no comparison and no flags.
            msData.AuxillaryVoltage = value
        End Set
    End Property

    <Category("Status"), DisplayName("Battery Voltage"),
    PropertyAttributesProvider("DynamicDisabler")>
    Public Property BatteryVoltage As Decimal
        Get
            Return msData.BatteryVoltage
        End Get
        Set(value As Decimal)
            ' Stored directly like the other status readings, so it never marks the object as
            ' changed.
            msData.BatteryVoltage = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the control point linked to the forced-open alarm as a string picked from a list in
    ''' the grid. MergableProperty(False) keeps it from being edited across several selected objects
    ''' at once.
    ''' </summary>
    <Category("Door Contact"), DisplayName("Door Forced Alarm"), Description("The control point linked to the Forced Open Alarm of this Door."),
    PropertyAttributesProvider("DoorContactDisabler")>
    <AdvancedProperty(True)> <PropertyFeel("list")> <MergableProperty(False)>
    <PropertyOrder(27)>
    Public Property DoorForcedAlarm() As String
        Get
            Return msData.DoorForcedAlarm
        End Get
        Set(ByVal Value As String)
            If Not msData.DoorForcedAlarm = Value Then
                mbAudit = True
                msData.DoorForcedAlarm = Value
                mbDirty = True
                ' Unlike most General settings, a changed alarm link also raises mbDownload.
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors DoorForcedAlarm for the held-open alarm, with the same flagging, including
    ''' mbDownload on a real change.
    ''' </summary>
    <Category("Door Contact"), DisplayName("Door Held Alarm"), Description("The control point linked to the Held Open Alarm of this Door."),
    PropertyAttributesProvider("DoorContactDisabler")>
    <AdvancedProperty(True)> <MergableProperty(False)> <PropertyFeel("list")>
    <PropertyOrder(28)>
    Public Property DoorHeldAlarm() As String
        Get
            Return msData.DoorHeldAlarm
        End Get
        Set(ByVal Value As String)
            If Not msData.DoorHeldAlarm = Value Then
                mbAudit = True
                msData.DoorHeldAlarm = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

#End Region

End Class
