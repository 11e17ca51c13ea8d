' Decides, per property, how the reader's property grid shows format and threat-level settings,
' and answers two hardware capability questions by reader model. Each disabler receives one
' ZenreRix.PropertyAttributes object. It first applies the advanced gate (mbAdvanced), then lets
' reader settings and model checks overwrite IsBrowsable and IsReadOnly, and finally translates
' the labels of properties left visible through TranslateDisplayName. Because each later
' assignment overwrites the earlier ones, the order of the Select blocks decides the outcome.
' CheckIfReaderHasKeypad and CheckIfReaderHasWiegandInterface are plain model lookups that share
' only ManufacturerModel with the threat-level disablers.
Partial Public Class cReader
	Inherits ObjectBase

	''' <summary>
	''' Visibility of the sixteen Formats_n properties follows mDisplayFormats(n), so that array
	''' needs at least 16 entries or the indexing throws. A matching slot assignment replaces the
	''' advanced-gate result, so an advanced Formats_3 is still shown when mDisplayFormats(3) is
	''' True. Names matching no case, such as Formats_All, keep whatever the gate left.
	''' </summary>
	Public Sub FormatsDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
		If attbr.IsAdvanced Then
			attbr.IsBrowsable = mbAdvanced
		End If
		' When Formats_All is True every other format property becomes read-only, while
		' Formats_All itself stays editable, so the switch can still be cleared. For example, with
		' Formats_All True, Formats_3 is locked and Formats_All is not.
		If attbr.Name <> "Formats_All" Then
			attbr.IsReadOnly = Formats_All
		End If
		Select Case attbr.Name
			Case "Formats_0"
				attbr.IsBrowsable = mDisplayFormats(0)
			Case "Formats_1"
				attbr.IsBrowsable = mDisplayFormats(1)
			Case "Formats_2"
				attbr.IsBrowsable = mDisplayFormats(2)
			Case "Formats_3"
				attbr.IsBrowsable = mDisplayFormats(3)
			Case "Formats_4"
				attbr.IsBrowsable = mDisplayFormats(4)
			Case "Formats_5"
				attbr.IsBrowsable = mDisplayFormats(5)
			Case "Formats_6"
				attbr.IsBrowsable = mDisplayFormats(6)
			Case "Formats_7"
				attbr.IsBrowsable = mDisplayFormats(7)
			Case "Formats_8"
				attbr.IsBrowsable = mDisplayFormats(8)
			Case "Formats_9"
				attbr.IsBrowsable = mDisplayFormats(9)
			Case "Formats_10"
				attbr.IsBrowsable = mDisplayFormats(10)
			Case "Formats_11"
				attbr.IsBrowsable = mDisplayFormats(11)
			Case "Formats_12"
				attbr.IsBrowsable = mDisplayFormats(12)
			Case "Formats_13"
				attbr.IsBrowsable = mDisplayFormats(13)
			Case "Formats_14"
				attbr.IsBrowsable = mDisplayFormats(14)
			Case "Formats_15"
				attbr.IsBrowsable = mDisplayFormats(15)
		End Select
		' This block runs after the slot mapping and uses Model, not ManufacturerModel, so for the
		' listed models it hides every property routed here regardless of mDisplayFormats or
		' mbAdvanced.
		Select Case Model
			Case enumModel.GALRIBEX_NXT_RDR_SLAVE, enumModel.GALRIBEX_MIFARE_EXIT, enumModel.GALRIBEX_NXT_NEUTRON
				attbr.IsBrowsable = False
			Case enumModel.GALRIBEX_NXT_2D, enumModel.GALRIBEX_NXT_4D, enumModel.GALRIBEX_NXT_4by4, enumModel.GALRIBEX_NXT_64INOUT, enumModel.GALRIBEX_NXT_1D, enumModel.GALRIBEX_MIFARE
				attbr.IsBrowsable = False
			Case enumModel.GALRIBEX_PXL_FAMILY
				attbr.IsBrowsable = False
			Case enumModel.ASSAABLOY_AGH420
				attbr.IsBrowsable = False
			Case enumModel.ALLEGION_Exit_RM, enumModel.ALLEGION_Exit_RU
				attbr.IsBrowsable = False
			Case enumModel.SIMONSVOSS_SmartKeypad
				attbr.IsBrowsable = False
			Case enumModel.APERIO_AS100
				attbr.IsBrowsable = False
			' For these two models, slots 0 to 7 are assigned again from mDisplayFormats, and
			' slots 8 to 15 keep the values set by the first Select. Visibility therefore stays
			' driven by mDisplayFormats rather than being forced off.
			Case enumModel.LP_4502DDMOTISDDS, enumModel.LP_4502_DD_ACR
				Select Case attbr.Name
					Case "Formats_0"
						attbr.IsBrowsable = mDisplayFormats(0)
					Case "Formats_1"
						attbr.IsBrowsable = mDisplayFormats(1)
					Case "Formats_2"
						attbr.IsBrowsable = mDisplayFormats(2)
					Case "Formats_3"
						attbr.IsBrowsable = mDisplayFormats(3)
					Case "Formats_4"
						attbr.IsBrowsable = mDisplayFormats(4)
					Case "Formats_5"
						attbr.IsBrowsable = mDisplayFormats(5)
					Case "Formats_6"
						attbr.IsBrowsable = mDisplayFormats(6)
					Case "Formats_7"
						attbr.IsBrowsable = mDisplayFormats(7)
				End Select
		End Select
		' Only properties that end up visible get translated labels; hidden ones keep their raw
		' resource keys.
		If attbr.IsBrowsable Then
			attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
			attbr.Description = TranslateDisplayName(attbr.Description)
			attbr.Category = TranslateDisplayName(attbr.Category)
		End If
	End Sub

	''' <summary>
	''' The model exclusions run before the per-level checks and return early, so for those models
	''' the property stays hidden and its labels are never translated.
	''' </summary>
	Public Sub ThreatLevelDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
		If attbr.IsAdvanced Then
			attbr.IsBrowsable = mbAdvanced
		End If
		Select Case ManufacturerModel
			' A range Case compares underlying enum numbers, so any ManufacturerModel member
			' numbered from SAGEM_MA100 through SAGEM_MA500 inclusive is excluded. Those models
			' are handled by ThreatLevelDisablerSagem instead.
			Case enumManufacturerModel.SAGEM_MA100 To enumManufacturerModel.SAGEM_MA500
				attbr.IsBrowsable = False
				Exit Sub
			Case enumManufacturerModel.SIMONSVOSS_SmartKeypad
				attbr.IsBrowsable = False
				Exit Sub
		End Select
		' Each "...Flags" property is shown only while its matching threat-level action lies
		' numerically between CHUID and CHUIDAndBiometricAndPIN inclusive. This replaces the
		' advanced-gate result for these names. Any other property name keeps the gate's value.
		Select Case attbr.Name
			Case "ThreatLevelLowFlags"
				Select Case ThreatLevelLow
					Case enumThreatLevelAction.CHUID To enumThreatLevelAction.CHUIDAndBiometricAndPIN
						attbr.IsBrowsable = True
					Case Else
						attbr.IsBrowsable = False
				End Select
			Case "ThreatLevelGuardedFlags"
				Select Case ThreatLevelGuarded
					Case enumThreatLevelAction.CHUID To enumThreatLevelAction.CHUIDAndBiometricAndPIN
						attbr.IsBrowsable = True
					Case Else
						attbr.IsBrowsable = False
				End Select
			Case "ThreatLevelElevatedFlags"
				Select Case ThreatLevelElevated
					Case enumThreatLevelAction.CHUID To enumThreatLevelAction.CHUIDAndBiometricAndPIN
						attbr.IsBrowsable = True
					Case Else
						attbr.IsBrowsable = False
				End Select
			Case "ThreatLevelHighFlags"
				Select Case ThreatLevelHigh
					Case enumThreatLevelAction.CHUID To enumThreatLevelAction.CHUIDAndBiometricAndPIN
						attbr.IsBrowsable = True
					Case Else
						attbr.IsBrowsable = False
				End Select
			Case "ThreatLevelSevereFlags"
				Select Case ThreatLevelSevere
					Case enumThreatLevelAction.CHUID To enumThreatLevelAction.CHUIDAndBiometricAndPIN
						attbr.IsBrowsable = True
					Case Else
						attbr.IsBrowsable = False
				End Select
		End Select
		If attbr.IsBrowsable Then
			attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
			attbr.Description = TranslateDisplayName(attbr.Description)
			attbr.Category = TranslateDisplayName(attbr.Category)
		End If
	End Sub

	''' <summary>
	''' Works as the inverse of ThreatLevelDisabler: it applies only to the Sagem model range and
	''' hides the property for every other model, then applies the same per-level rule using the
	''' Sagem action enum.
	''' </summary>
	Public Sub ThreatLevelDisablerSagem(ByVal attbr As ZenreRix.PropertyAttributes)
		If attbr.IsAdvanced Then
			attbr.IsBrowsable = mbAdvanced
		End If
		Select Case ManufacturerModel
			' For a Sagem model the property is first forced visible, which overrides the advanced
			' gate, and its labels are translated at this point. The name checks below can still
			' hide it again.
			Case enumManufacturerModel.SAGEM_MA100 To enumManufacturerModel.SAGEM_MA500
				attbr.IsBrowsable = True
				If attbr.IsBrowsable Then
					attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
					attbr.Description = TranslateDisplayName(attbr.Description)
					attbr.Category = TranslateDisplayName(attbr.Category)
				End If
			Case Else
				attbr.IsBrowsable = False
				' Non-Sagem models leave here, so the label translation at the end never runs for
				' them.
				Exit Sub
		End Select
		Select Case attbr.Name
			Case "ThreatLevelLowFlagsSagem"
				Select Case ThreatLevelLowSagem
					' Accepts CHUID plus every value from CHUIDAndBiometric through
					' CHUIDAndBiometricAndPIN by underlying number. Any enumThreatLevelActionSagem
					' member numbered between CHUID and CHUIDAndBiometric falls to Case Else and
					' hides the flags property.
					Case enumThreatLevelActionSagem.CHUID, enumThreatLevelActionSagem.CHUIDAndBiometric To enumThreatLevelActionSagem.CHUIDAndBiometricAndPIN
						attbr.IsBrowsable = True
					Case Else
						attbr.IsBrowsable = False
				End Select
			Case "ThreatLevelGuardedFlagsSagem"
				Select Case ThreatLevelGuardedSagem
					Case enumThreatLevelActionSagem.CHUID, enumThreatLevelActionSagem.CHUIDAndBiometric To enumThreatLevelActionSagem.CHUIDAndBiometricAndPIN
						attbr.IsBrowsable = True
					Case Else
						attbr.IsBrowsable = False
				End Select
			Case "ThreatLevelElevatedFlagsSagem"
				Select Case ThreatLevelElevatedSagem
					Case enumThreatLevelActionSagem.CHUID, enumThreatLevelActionSagem.CHUIDAndBiometric To enumThreatLevelActionSagem.CHUIDAndBiometricAndPIN
						attbr.IsBrowsable = True
					Case Else
						attbr.IsBrowsable = False
				End Select
			Case "ThreatLevelHighFlagsSagem"
				Select Case ThreatLevelHighSagem
					Case enumThreatLevelActionSagem.CHUID, enumThreatLevelActionSagem.CHUIDAndBiometric To enumThreatLevelActionSagem.CHUIDAndBiometricAndPIN
						attbr.IsBrowsable = True
					Case Else
						attbr.IsBrowsable = False
				End Select
			Case "ThreatLevelSevereFlagsSagem"
				Select Case ThreatLevelSevereSagem
					Case enumThreatLevelActionSagem.CHUID, enumThreatLevelActionSagem.CHUIDAndBiometric To enumThreatLevelActionSagem.CHUIDAndBiometricAndPIN
						attbr.IsBrowsable = True
					Case Else
						attbr.IsBrowsable = False
				End Select
		End Select
		If attbr.IsBrowsable Then
			attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
			attbr.Description = TranslateDisplayName(attbr.Description)
			attbr.Category = TranslateDisplayName(attbr.Category)
		End If
	End Sub

	''' <summary>
	''' Uses the incoming text itself as the resource key. When the lookup returns Nothing, the If
	''' operator falls back to the original text, so an untranslated label appears unchanged rather
	''' than blank.
	''' </summary>
	Private Function TranslateDisplayName(ByVal stroriginal As String) As String
		Dim strTranslated As String
		strTranslated = If(resources.GetString(stroriginal), stroriginal)
		Return strTranslated
	End Function

	''' <summary>
	''' Works as an allow-list: the result starts False and only the enumerated ManufacturerModel
	''' values return True. A newly added keypad model reports no keypad until it is listed here.
	''' </summary>
	Public Function CheckIfReaderHasKeypad() As Boolean
		Dim bHasKeypad As Boolean = False
		Select Case ManufacturerModel
			Case enumManufacturerModel.GalribexMIFARE5MKPD, enumManufacturerModel.GalribexMIFARE5MKPDE
				bHasKeypad = True
			Case enumManufacturerModel.GenericMagstripeWithKeypad, enumManufacturerModel.GenericWiegandWithKeypad, enumManufacturerModel.AWIDKP6840, enumManufacturerModel.MSCBR20, enumManufacturerModel.MSCMR20
				bHasKeypad = True
			Case enumManufacturerModel.FarpointeP600Rocky, enumManufacturerModel.FarpointeP600HRocky, enumManufacturerModel.FarpointeP640Patagonia, enumManufacturerModel.FarpointeP640APatagonia, enumManufacturerModel.FarpointeP640HPatagonia, enumManufacturerModel.FarpointeDelta64, enumManufacturerModel.FarpointeDelta64A, enumManufacturerModel.FarpointeDelta64H
				bHasKeypad = True
			Case enumManufacturerModel.HIDEntryProx, enumManufacturerModel.HIDMIFAREHIDSecureFormatKeypadReader6071, enumManufacturerModel.HIDProxProwithKeypad5355, enumManufacturerModel.HIDRK40Keypad6130, enumManufacturerModel.HIDRKL55LCDKeypad, enumManufacturerModel.HIDRKLB57bioCLASS, enumManufacturerModel.HIDRKLB57bioCLASSEnroll, enumManufacturerModel.HIDRPK40multiCLASS, enumManufacturerModel.HIDRWK400ReaderWriterKeypad, enumManufacturerModel.HIDRWKL550LCDKeypad6171
				bHasKeypad = True
			Case enumManufacturerModel.HIDSmartIDS10DESFireKeypad, enumManufacturerModel.HIDSmartIDS10DualMIFAREKeypad, enumManufacturerModel.HIDSmartIDSK10MIFAREKeypad, enumManufacturerModel.HIDSmartIDS10PIVIIFIPS201Keypad, enumManufacturerModel.HIDSmartIDSWK100ReaderWriterKeypad, enumManufacturerModel.HIDSmartTOUCHSB10DESFireKeypad, enumManufacturerModel.HIDSmartTOUCHSB10MIFAREKeypad, enumManufacturerModel.HIDSmartTransSP10DESFireKeypad, enumManufacturerModel.HIDSmartTransSP10MIFAREKeypad, enumManufacturerModel.HIDSmartTransSP10PIVIIFIPS201Keypad
				bHasKeypad = True
			Case enumManufacturerModel.IndalaKeypadReaderFP506507
				bHasKeypad = True
			Case enumManufacturerModel.BioscryptPIVStation, enumManufacturerModel.BioscryptVStation
				bHasKeypad = True
			Case enumManufacturerModel.XceedIDXF2110Keypad
				bHasKeypad = True
			Case enumManufacturerModel.APERIO_SargentN2Keypad, enumManufacturerModel.APERIO_E100Keypad, enumManufacturerModel.APERIO_L100Keypad, enumManufacturerModel.APERIO_AU100Keypad
				bHasKeypad = True
			Case enumManufacturerModel.GalribexNXT6RK
				bHasKeypad = True
			Case enumManufacturerModel.IngersollRandaptiQMT15K, enumManufacturerModel.IngersollRandaptiQMT15K_485
				bHasKeypad = True
			Case enumManufacturerModel.IngersollRandAD400Keypad, enumManufacturerModel.IngersollRandAD300Keypad
				bHasKeypad = True
			Case enumManufacturerModel.GenericOSDPReaderWithKeypad
				bHasKeypad = True
			Case enumManufacturerModel.DORMAKABA_WDCK
				bHasKeypad = True
		End Select
		Return bHasKeypad
	End Function

	''' <summary>
	''' Works as a deny-list, the opposite of the keypad check: the result starts True and only the
	''' listed models return False. Any model not named here, including newly added enum members, is
	''' reported as having a Wiegand interface.
	''' </summary>
	Public Function CheckIfReaderHasWiegandInterface() As Boolean
		Dim bHasWiegand As Boolean = True
		Select Case ManufacturerModel
			Case enumManufacturerModel.ALLEGION_Exit_RM, enumManufacturerModel.ALLEGION_Exit_RU
				bHasWiegand = False
			Case enumManufacturerModel.APERIO_SecuritronR100, enumManufacturerModel.APERIO_HESKS100, enumManufacturerModel.APERIO_AS100, enumManufacturerModel.APERIO_C100, enumManufacturerModel.APERIO_E100, enumManufacturerModel.APERIO_L100, enumManufacturerModel.APERIO_Medeco, enumManufacturerModel.APERIO_AdamsEForce, enumManufacturerModel.APERIO_CabinetLock, enumManufacturerModel.APERIO_SargentN2, enumManufacturerModel.APERIO_SargentN2Keypad, enumManufacturerModel.APERIO_SargentCommercial, enumManufacturerModel.APERIO_IN100, enumManufacturerModel.APERIO_ES100, enumManufacturerModel.APERIO_G100, enumManufacturerModel.APERIO_H100, enumManufacturerModel.APERIO_P100
				bHasWiegand = False
			Case enumManufacturerModel.Bioscrypt3DFastPass, enumManufacturerModel.BioscryptPIVStation, enumManufacturerModel.BioscryptVFlex, enumManufacturerModel.BioscryptVPassFX, enumManufacturerModel.BioscryptVProx, enumManufacturerModel.BioscryptVSmart, enumManufacturerModel.BioscryptVStation
				bHasWiegand = False
			Case enumManufacturerModel.DORMAKABA_WDC, enumManufacturerModel.DORMAKABA_WDCK
				bHasWiegand = False
			Case enumManufacturerModel.GalribexMIFARE3M, enumManufacturerModel.GalribexMIFARE5M, enumManufacturerModel.GalribexMIFARE5MKPD, enumManufacturerModel.GalribexMIFARE3ME, enumManufacturerModel.GalribexMIFARE5ME, enumManufacturerModel.GalribexMIFARE5MKPDE, enumManufacturerModel.GalribexMIFAREGeneric
				bHasWiegand = False
			Case enumManufacturerModel.GalribexMS3000, enumManufacturerModel.GalribexMS4000, enumManufacturerModel.GalribexMS5000, enumManufacturerModel.GalribexMS7000, enumManufacturerModel.GalribexMSGeneric
				bHasWiegand = False
			Case enumManufacturerModel.GalribexNXT1REuro, enumManufacturerModel.GalribexNXT3R, enumManufacturerModel.GalribexNXT5R, enumManufacturerModel.GalribexNXT6RK, enumManufacturerModel.GalribexNXTGeneric, enumManufacturerModel.GalribexNXT1RE, enumManufacturerModel.GalribexNXT3RE, enumManufacturerModel.GalribexNXT5RE, enumManufacturerModel.GalribexNXT3RHID, enumManufacturerModel.GalribexNXT5RHID, enumManufacturerModel.GalribexNXT3REHID, enumManufacturerModel.GalribexNXT5REHID
				bHasWiegand = False
			Case enumManufacturerModel.SargentH1Cylindrical, enumManufacturerModel.SargentH1Mortise, enumManufacturerModel.SargentH1Exit
				bHasWiegand = False
			Case enumManufacturerModel.SIMONSVOSS_SmartHandle, enumManufacturerModel.SIMONSVOSS_SmartCylinder, enumManufacturerModel.SIMONSVOSS_SmartKeypad, enumManufacturerModel.SIMONSVOSS_SmartPadlock, enumManufacturerModel.SIMONSVOSS_SmartHandleDM, enumManufacturerModel.SIMONSVOSS_SmartCylinder_Secondary, enumManufacturerModel.SIMONSVOSS_SmartHandleAX
				bHasWiegand = False
			Case enumManufacturerModel.GenericOSDPReader, enumManufacturerModel.GenericOSDPReaderWithKeypad
				bHasWiegand = False
		End Select
		Return bHasWiegand
	End Function

#Region "Enumerations"

	''' <summary>
	''' The numbers are explicit, so reordering members does not change stored values. The
	''' Description attributes carry the text shown for each choice.
	''' </summary>
	Enum enumAltRdrType
		<System.ComponentModel.Description("None")> None = 0
		<System.ComponentModel.Description("Normal Access Reader")> NormalAccessReader = 1
		<System.ComponentModel.Description("Reserved: HandKeyII")> HandKeyII = 2
		<System.ComponentModel.Description("Reserved: Identix")> Identix = 3
		<System.ComponentModel.Description("BioScrypt V-Series")> BioScrypt = 4
		<System.ComponentModel.Description("Reserved: Iridian")> Iridian = 5
		<System.ComponentModel.Description("PXL Exit Reader")> PXLExitReader = 6
		<System.ComponentModel.Description("Simons Voss Keypad")> SimonsVossKeypad = 7
	End Enum

	''' <summary>
	''' Each value equals its duration in seconds, so the number can be used directly as a time. For
	''' example, Seconds120 = 120 is labelled "2 minutes", and None = 0 means no shunt time.
	''' </summary>
	Enum enumAlarmShuntTime
		<System.ComponentModel.Description("None")> None = 0
		<System.ComponentModel.Description("10 seconds")> Seconds10 = 10
		<System.ComponentModel.Description("15 seconds")> Seconds15 = 15
		<System.ComponentModel.Description("20 seconds")> Seconds20 = 20
		<System.ComponentModel.Description("30 seconds")> Seconds30 = 30
		<System.ComponentModel.Description("45 seconds")> Seconds45 = 45
		<System.ComponentModel.Description("1 minute")> Seconds60 = 60
		<System.ComponentModel.Description("2 minutes")> Seconds120 = 120
		<System.ComponentModel.Description("3 minutes")> Seconds180 = 180
	End Enum

	''' <summary>
	''' None = 0 is labelled as a prompt to choose, not a real mode. UseLockDefault is 255, well
	''' apart from the contiguous modes 1 to 4.
	''' </summary>
	Enum enumAccessMode
		<System.ComponentModel.Description("Please Make Selection")> None = 0
		<System.ComponentModel.Description("Primary Only")> PrimaryOnly = 1
		<System.ComponentModel.Description("Primary Or Secondary")> PrimaryOrSecondary = 2
		<System.ComponentModel.Description("Primary And Secondary")> PrimaryAndSecondary = 3
		<System.ComponentModel.Description("Primary Then Secondary")> PrimaryThenSecondary = 4
		<System.ComponentModel.Description("Use Lock Default")> UseLockDefault = 255
	End Enum

	''' <summary>
	''' No explicit values are given, so members are numbered from 0 in declaration order: None = 0
	''' through TimedExtendedHardRevertToSoft = 8. Inserting or reordering members shifts every
	''' later number.
	''' </summary>
	Enum enumAPBMode
		<System.ComponentModel.Description("None")> None
		<System.ComponentModel.Description("Soft Anti-Passback")> SoftAntiPassback
		<System.ComponentModel.Description("Hard Anti-Passback")> HardAntiPassback
		<System.ComponentModel.Description("Timed - Reader Based")> TimedReaderBased
		<System.ComponentModel.Description("Timed - User Based")> TimedUserBased
		<System.ComponentModel.Description("Timed - Hard Revert To Soft")> TimedHardRevertToSoft
		<System.ComponentModel.Description("Timed Extended - Reader Based")> TimedExtendedReaderBased
		<System.ComponentModel.Description("Timed Extended - User Based")> TimedExtendedUserBased
		<System.ComponentModel.Description("Timed Extended - Hard Revert To Soft")> TimedExtendedHardRevertToSoft
	End Enum

	''' <summary>
	''' Numbered implicitly 0 to 2, giving the same numbers as the first three members of
	''' enumAPBMode.
	''' </summary>
	Enum enumAPBModeNXT
		<System.ComponentModel.Description("None")> None
		<System.ComponentModel.Description("Soft Anti-Passback")> SoftAntiPassback
		<System.ComponentModel.Description("Hard Anti-Passback")> HardAntiPassback
	End Enum

	''' <summary>
	''' Implicit values Minutes = 0, Hours = 1 and Days = 2 select the unit for a
	''' communication-failure time.
	''' </summary>
	Enum enumASSACommFailUnit
		<System.ComponentModel.Description("Minutes")> Minutes
		<System.ComponentModel.Description("Hours")> Hours
		<System.ComponentModel.Description("Days")> Days
	End Enum

	''' <summary>
	''' The Flags attribute and power-of-two values let the modes combine bitwise. For example,
	''' WhenSecured Or WhenREXHeld = 5, and None = 0 means no mode is set.
	''' </summary>
	<System.Flags()> Enum enumAlarmModeAssaVS2
		<System.ComponentModel.Description("None")> None = 0
		<System.ComponentModel.Description("Enabled when Secured")> WhenSecured = 1
		<System.ComponentModel.Description("Enabled when in Passage Mode")> WhenPassage = 2
		<System.ComponentModel.Description("Enabled when REX Held")> WhenREXHeld = 4
	End Enum

#End Region

End Class
