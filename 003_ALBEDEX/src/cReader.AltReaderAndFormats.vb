' Exposes a reader object's secondary request-to-exit settings, alternate reader port, sixteen
' numbered card-format switches plus an all-formats switch, and several reader options as
' attributed properties for a property grid. Each property reads and writes a field of the shared
' msData record. Every setter follows one pattern: it compares the incoming value with the stored
' one and, only when they differ, stores it and raises the mbDirty, mbDownload and mbAudit flags,
' so assigning an unchanged value leaves the flags untouched. AltReader_Spec is the one setter
' with wider effects. After storing the new type, it rewrites the alternate reader's panel, port
' and reader ID through their own properties, depending on the enable flag, the elevator reader
' function and the model. For that reason, the alternate reader has to be enabled before its type
' is chosen if the panel and port are to be filled in.
Imports System.ComponentModel
Imports ZenreRix

Partial Public Class cReader
	Inherits ObjectBase

#Region "Structure"
#End Region

#Region "Properties"

#Region "ALBEDEX READER"
	''' <summary>
	''' The grid validator limits hold time to 0 through 15, with 4 as the designer default.
	''' DefaultValue only tells the grid what the default is; it does not initialise
	''' msData.REX2_HoldTime, and the setter itself accepts any integer.
	''' </summary>
	<Category("REX 2 Properties")> _
	<DisplayName("Hold Time")> _
	<DefaultValue(4)> _
	<AdvancedProperty(True)> _
	<PropertyOrder(56)> _
	<PropertyAttributesProvider("SecondRexDisabler")> _
	<Description("The amount of time (ms) between debounce counts."), _
	RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 0, 15), _
	RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit")> _
	Public Property REX2_HoldTime() As Integer
		Get
			Return msData.REX2_HoldTime
		End Get
		Set(ByVal value As Integer)
			' The equality check makes a repeated assignment of the same value a no-op, so the
			' dirty, download and audit flags track real changes only. The same guard is repeated
			' in every setter in this file.
			If msData.REX2_HoldTime <> value Then
                mbAudit = True
                msData.REX2_HoldTime = value
				mbDirty = True
                mbDownload = True
			End If
		End Set
    End Property

    ''' <summary>
    ''' The schedule ID is stored exactly as given; this setter does no range or lookup check on it.
    ''' </summary>
    <Category("REX 2 Properties")> _
    <DisplayName("Disable During This Schedule")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(51)> _
    <Description("Disables the request to exit function during the schedule selected.")> _
    <PropertyAttributesProvider("SecondRexDisabler")> _
    Public Property REX2_DisableScheduleID() As Integer
        Get
            Return msData.REX2_DisableScheduleID
        End Get
        Set(ByVal value As Integer)
            If msData.REX2_DisableScheduleID <> value Then
                mbAudit = True
                msData.REX2_DisableScheduleID = value
				mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' REX2_Continuous and PXLREX2_Continuous below share msData.REX2_Continuous, the same display
    ''' name and the same order. They are two views of one stored number read as different enum
    ''' types, so a write through either changes what the other returns.
    ''' </summary>
    <Category("REX 2 Properties")> _
    <DisplayName("Operating Mode")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(53)> _
	<PropertyAttributesProvider("SecondRexDisabler")> _
	<Description("Specifies the operational mode for the secondary request to exit.")> _
    <TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property REX2_Continuous() As enumContinuousREX
        Get
            ' CType reinterprets the stored number as enumContinuousREX without checking that it
            ' names a member. A value written through PXLREX2_Continuous therefore comes back here
            ' as whichever member, if any, has the same number.
            Return CType(msData.REX2_Continuous, enumContinuousREX)
        End Get
        Set(ByVal value As enumContinuousREX)
            If msData.REX2_Continuous <> value Then
                mbAudit = True
                msData.REX2_Continuous = value
				mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

	<Category("REX 2 Properties")> _
	<DisplayName("Operating Mode")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(53)> _
	<PropertyAttributesProvider("SecondRexDisabler")> _
	<Description("Specifies the operational mode for the secondary request to exit.")> _
	<TypeConverter(GetType(EnumDescriptionAttribute))> _
	Public Property PXLREX2_Continuous() As enumContinuousREXPXLSecondary
		Get
			' Same storage as REX2_Continuous; here the cast maps the stored number onto
			' enumContinuousREXPXLSecondary instead.
			Return CType(msData.REX2_Continuous, enumContinuousREXPXLSecondary)
		End Get
		Set(value As enumContinuousREXPXLSecondary)
			' The comparison and assignment work on the enum's underlying number. For example,
			' storing a member numbered 2 through either property makes both getters return their
			' own member numbered 2.
			If msData.REX2_Continuous <> value Then
				mbAudit = True
				msData.REX2_Continuous = value
				mbDirty = True
				mbDownload = True
			End If
		End Set
	End Property

    ''' <summary>
    ''' Shown as the door forced/held alarm configuration, this property reads and writes
    ''' msData.AlarmShuntDelay, so it shares storage with any other member that uses that field.
    ''' </summary>
    <Category("Alarm Control")> _
    <DisplayName("Door Forced/Held")> _
    <Description("The alarm output configuration for this reader.")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
	<RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    PropertyOrder(14)> _
  Public Property PXLAlarmConfig() As Integer
        Get
            Return msData.AlarmShuntDelay
        End Get
        Set(ByVal value As Integer)
            If msData.AlarmShuntDelay <> value Then
                mbAudit = True
                msData.AlarmShuntDelay = value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

	''' <summary>
	''' This is separate from Options_QuietRex further down, even though both have the same display
	''' name. This one stores msData.REX2_QuietRex and sits in the REX 2 category.
	''' </summary>
	<Category("REX 2 Properties")> _
	<DisplayName("Do Not Pulse Door Strike on REX")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<AdvancedProperty(True)> _
	<PropertyAttributesProvider("SecondRexDisabler")> _
	<Description("This option masks only the door contact and does not energize the strike on a request to exit.")> _
	<PropertyOrder(54)> _
	<DefaultValue(False)> _
	Public Property REX2_QuietRex() As Boolean
		Get
			Return msData.REX2_QuietRex
		End Get
		Set(ByVal Value As Boolean)
			If msData.REX2_QuietRex <> Value Then
				msData.REX2_QuietRex = Value
				mbDirty = True
				mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property
#End Region

#Region "Alternate Reader"

#Region "1024"
	''' <summary>
	''' Toggling this flag does not touch the alternate panel, port or reader ID. Only the
	''' AltReader_Spec setter rewrites them, and it reads this flag when it does, so enabling after
	''' the type was chosen keeps the values written while the reader was disabled.
	''' </summary>
	<Category("Alternate Reader")> _
	<DisplayName("Enable Alternate Reader")> _
	<AdvancedProperty(True)> _
	<Description("Enables the alternate reader port for this reader.  The alternate reader has the same access rights as this reader.")> _
	<PropertyOrder(76), PropertyAttributesProvider("AltReaderHandler")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	Public Property AltReader_Enable() As Boolean
		Get
			Return msData.AltReader_Enable
		End Get
		Set(ByVal Value As Boolean)
			If msData.AltReader_Enable <> Value Then
				msData.AltReader_Enable = Value
				mbDirty = True
				mbDownload = True
                mbAudit = True
                ' mEnabled is set to the new enable state only inside the change guard, so it
                ' follows AltReader_Enable only through this setter.
                mEnabled = Value
			End If
		End Set
	End Property

	''' <summary>
	''' This property has no DisplayName or Description, so the grid lists it under its property
	''' name. The AltReader_Spec setter writes 0 or 255 here through this property.
	''' </summary>
	<Category("Alternate Reader"), _
	PropertyOrder(79), PropertyAttributesProvider("AltReaderHandler"), _
	RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
	AdvancedProperty(True)> _
	Public Property AltReader_ReaderID() As Integer
		Get
			Return msData.AltReader_ReaderID
		End Get
		Set(ByVal value As Integer)
			If msData.AltReader_ReaderID <> value Then
				msData.AltReader_ReaderID = value
				mbDirty = True
				mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Marked read-only for property editors, but the public setter is still called by
	''' AltReader_Spec, which either copies REX1_PanelID here or writes 255.
	''' </summary>
	<Category("Alternate Reader")> _
	<DisplayName("Panel Address")> _
	<Description("The comm address of the panel where the alternate reader is assigned.")> _
	<PropertyOrder(78)> _
	<PropertyAttributesProvider("AltReaderHandler")> _
	<[ReadOnly](True)> _
	<AdvancedProperty(True)> _
	Public Property AltReader_PanelID() As Integer
		Get
			Return msData.AltReader_PanelID
		End Get
		Set(ByVal Value As Integer)
			If msData.AltReader_PanelID <> Value Then
				msData.AltReader_PanelID = Value
				mbDirty = True
				mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Also read-only for editors and filled by AltReader_Spec, which writes 1 when it assigns a
	''' port and 255 when it clears the association.
	''' </summary>
	<Category("Alternate Reader")> _
	<DisplayName("Physical Reader Port")> _
	<Description("The physical reader port on the panel for the alternate reader. Zero-based with a range of 0 to 7.")> _
	<PropertyOrder(80)> _
	<PropertyAttributesProvider("AltReaderHandler")> _
	<[ReadOnly](True)> _
	<AdvancedProperty(True)> _
	Public Property AltReader_ReaderPort() As Integer
		Get
			Return msData.AltReader_ReaderPort
		End Get
		Set(ByVal Value As Integer)
			If msData.AltReader_ReaderPort <> Value Then
				msData.AltReader_ReaderPort = Value
				mbDirty = True
				mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Alternate Reader")> _
	<DisplayName("Alternate Reader Type")> _
	<Description("Specifies the type of driver to use for the alternate reader port.")> _
	<PropertyOrder(77)> _
	<PropertyAttributesProvider("AltReaderHandler")> _
	<TypeConverter(GetType(EnumDescriptionAttribute))> _
	<AdvancedProperty(True)> _
	Public Property AltReader_Spec() As enumAltRdrType
		Get
			' The stored number is cast to enumAltRdrType without a membership check, so the
			' branches in the setter below see whatever number was stored.
			Return CType(msData.AltReader_Spec, enumAltRdrType)
		End Get
		Set(ByVal Value As enumAltRdrType)
			' The association logic below runs only when the type actually changes. Re-selecting
			' the current type does not reset panel, port or reader ID.
			If msData.AltReader_Spec <> Value Then
				msData.AltReader_Spec = Value
				mbDirty = True
				mbDownload = True
                mbAudit = True

				' The new value, not a re-read field, chooses the branch. The assignments go
				' through the AltReader_* properties, so each one applies its own change guard and
				' flags.
				Select Case Value
					' Normal and BioScrypt types get a panel, port and ID only while the alternate
					' reader is enabled; otherwise all three are written as 255.
					Case enumAltRdrType.NormalAccessReader, enumAltRdrType.BioScrypt
						If AltReader_Enable Then
							' For a serial or Wiegand elevator reader function, the model decides
							' whether the existing association is kept. Any other function always
							' gets the default association.
							Select Case Reader_FunctionElevator
								Case enumReaderFunctionElevator.READER_SERIAL, enumReaderFunctionElevator.READER_WEIGAND
									Select Case Model
										' An enabled normal or BioScrypt alternate reader keeps
										' its existing panel, port and reader ID when this is a
										' serial or Wiegand elevator reader on an UNDEFINED or
										' GALRIBEX_MSC_RDR model.
										Case cReader.enumModel.UNDEFINED, cReader.enumModel.GALRIBEX_MSC_RDR
											' Do not change the association.
										Case Else
											' Default association: the alternate reader takes
											' REX1's panel, port 1 and reader ID 0. For example,
											' with REX1_PanelID 3 the result is panel 3, port 1,
											' ID 0.
											AltReader_PanelID = REX1_PanelID
											AltReader_ReaderPort = 1
											AltReader_ReaderID = 0
									End Select
								' Every elevator function other than serial or Wiegand gets the
								' same default association regardless of model.
								Case Else
									AltReader_PanelID = REX1_PanelID
									AltReader_ReaderPort = 1
									AltReader_ReaderID = 0
							End Select
						Else
							' A disabled Normal or BioScrypt alternate reader gets 255 in panel,
							' port and reader ID.
							AltReader_PanelID = 255
							AltReader_ReaderPort = 255
							AltReader_ReaderID = 255
						End If
					' A SimonsVoss keypad never receives the default association here. When
					' enabled, its panel, port and ID are left as they were; when disabled, they
					' become 255.
					Case enumAltRdrType.SimonsVossKeypad
						If Not AltReader_Enable Then
							AltReader_PanelID = 255
							AltReader_ReaderPort = 255
							AltReader_ReaderID = 255
						End If
					' Any other type sets panel, port and ID to 255, whatever the enable state.
					Case Else
						AltReader_PanelID = 255
						AltReader_ReaderPort = 255
						AltReader_ReaderID = 255
				End Select
			End If
		End Set
	End Property

#End Region

#End Region

#Region "Card Formats"

#Region "1024"

	''' <summary>
	''' Formats_All is stored apart from the sixteen per-format flags, and setting it changes none
	''' of Formats_0 to Formats_15 here. Its grid default is True, while theirs is False.
	''' </summary>
	<Category("Card Formats")> _
	<DisplayName("All Formats")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(108)> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<Description("Enables all card formats at this reader that have been assigned to the controller.")> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<DefaultValue(True)> _
	Public Property Formats_All() As Boolean
		Get
			Return msData.Formats_All
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_All <> Value Then
				msData.Formats_All = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Formats_0 through Formats_15 each map one-to-one onto the msData field of the same name.
	''' Their grid order runs from 109 to 124, following the format number.
	''' </summary>
	<Category("Card Formats")> _
	<DisplayName("Format 0")> _
	<AdvancedProperty(True)> _
	<Description("Enables this card format to be used at this reader.")> _
	<PropertyOrder(109)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_0() As Boolean
		Get
			Return msData.Formats_0
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_0 <> Value Then
				msData.Formats_0 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 1")> _
	<PropertyOrder(110)> _
	<AdvancedProperty(True)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_1() As Boolean
		Get
			Return msData.Formats_1
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_1 <> Value Then
				msData.Formats_1 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 2")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(111)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_2() As Boolean
		Get
			Return msData.Formats_2
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_2 <> Value Then
				msData.Formats_2 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 3")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(112)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_3() As Boolean
		Get
			Return msData.Formats_3
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_3 <> Value Then
				msData.Formats_3 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 4")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(113)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_4() As Boolean
		Get
			Return msData.Formats_4
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_4 <> Value Then
				msData.Formats_4 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 5")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(114)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_5() As Boolean
		Get
			Return msData.Formats_5
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_5 <> Value Then
				msData.Formats_5 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Each per-format flag keeps its stored value whatever Formats_All holds, so a format switched
	''' on here stays on in msData after Formats_All changes.
	''' </summary>
	<Category("Card Formats")> _
	<DisplayName("Format 6")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(115)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_6() As Boolean
		Get
			Return msData.Formats_6
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_6 <> Value Then
				msData.Formats_6 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 7")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(116)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_7() As Boolean
		Get
			Return msData.Formats_7
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_7 <> Value Then
				msData.Formats_7 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 8")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(117)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_8() As Boolean
		Get
			Return msData.Formats_8
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_8 <> Value Then
				msData.Formats_8 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 9")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(118)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_9() As Boolean
		Get
			Return msData.Formats_9
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_9 <> Value Then
				msData.Formats_9 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 10")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(119)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_10() As Boolean
		Get
			Return msData.Formats_10
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_10 <> Value Then
				msData.Formats_10 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 11")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(120)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_11() As Boolean
		Get
			Return msData.Formats_11
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_11 <> Value Then
				msData.Formats_11 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 12")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(121)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_12() As Boolean
		Get
			Return msData.Formats_12
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_12 <> Value Then
				msData.Formats_12 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 13")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(122)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_13() As Boolean
		Get
			Return msData.Formats_13
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_13 <> Value Then
				msData.Formats_13 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Card Formats")> _
	<DisplayName("Format 14")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(123)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_14() As Boolean
		Get
			Return msData.Formats_14
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_14 <> Value Then
				msData.Formats_14 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Format 15 is the last per-format flag. There is no array or loop over formats, so each
	''' format is its own property and msData field with its own PropertyOrder.
	''' </summary>
	<Category("Card Formats")> _
	<DisplayName("Format 15")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(124)> _
	<PropertyAttributesProvider("FormatsDisabler")> _
	<Description("Enables this card format to be used at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Formats_15() As Boolean
		Get
			Return msData.Formats_15
		End Get
		Set(ByVal Value As Boolean)
			If msData.Formats_15 <> Value Then
				msData.Formats_15 = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

#End Region

#End Region

#Region "Options"
	''' <summary>
	''' DecrementUse and RequireUse below are independent fields. Setting one neither sets nor
	''' clears the other, so both can be True at once.
	''' </summary>
	<Category("Options")> _
	<DisplayName("Decrement Use Limits on Access")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(91)> _
	<Description("This option subtracts 1 use count from the cardholder on a valid Access Grant.")> _
	<PropertyAttributesProvider("DynamicDisabler")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Options_DecrementUse() As Boolean
		Get
			Return msData.Options_DecrementUse
		End Get
		Set(ByVal Value As Boolean)
			If msData.Options_DecrementUse <> Value Then
				msData.Options_DecrementUse = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Options")> _
	<DisplayName("Require Use Limit Greater Than 0")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(92)> _
	<Description("This option checks the use count of the cardholder on a valid Access Grant but does not change the value.")> _
	<PropertyAttributesProvider("DynamicDisabler")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Options_RequireUse() As Boolean
		Get
			Return msData.Options_RequireUse
		End Get
		Set(ByVal Value As Boolean)
			If msData.Options_RequireUse <> Value Then
				msData.Options_RequireUse = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Stored as a plain flag; this setter does not change any other option.
	''' </summary>
	<Category("Options")> _
	<DisplayName("Deny All Duress Requests")> _
	<AdvancedProperty(True)> _
	<PropertyOrder(90)> _
	<Description("This option overrides the Duress PIN entered and denies access to the cardholder. The message reported is Access Denied - Duress Code.")> _
	<PropertyAttributesProvider("DynamicDisabler")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Options_DenyDuress() As Boolean
		Get
			Return msData.Options_DenyDuress
		End Get
		Set(ByVal Value As Boolean)
			If msData.Options_DenyDuress <> Value Then
				msData.Options_DenyDuress = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	<Category("Options")> _
	<DisplayName("Log All Access As Used")> _
	<AdvancedProperty(True)> _
	<PropertyAttributesProvider("DynamicDisabler")> _
	<PropertyOrder(87)> _
	<Description("This option ignores the door contact position and logs valid access as Access Granted.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Options_LogAllAccess() As Boolean
		Get
			Return msData.Options_LogAllAccess
		End Get
		Set(ByVal Value As Boolean)
			If msData.Options_LogAllAccess <> Value Then
				msData.Options_LogAllAccess = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' Unlike most options here, this property carries no AdvancedProperty attribute. It stores
	''' msData.Options_QuietRex, kept separate from REX2_QuietRex in the REX 2 category.
	''' </summary>
	<Category("Options")> _
	<DisplayName("Do Not Pulse Door Strike on REX")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<PropertyAttributesProvider("DynamicDisabler")> _
	<Description("This option masks only the door contact and does not energize the strike on a request to exit.")> _
	<PropertyOrder(85)> _
	<DefaultValue(False)> _
	Public Property Options_QuietRex() As Boolean
		Get
			Return msData.Options_QuietRex
		End Get
		Set(ByVal Value As Boolean)
			If msData.Options_QuietRex <> Value Then
				msData.Options_QuietRex = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' One of only two properties in this file with a True grid default, alongside Formats_All.
	''' Like the others, the attribute does not set the stored field.
	''' </summary>
	<Category("Options")> _
	<DisplayName("Filter Door Change Of State Transactions")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<PropertyAttributesProvider("DynamicDisabler")> _
	<Description("This option filters out the diagnostic messages from the door contact.")> _
	<PropertyOrder(86)> _
	<DefaultValue(True)> _
	Public Property Options_FilterCOS() As Boolean
		Get
			Return msData.Options_FilterCOS
		End Get
		Set(ByVal Value As Boolean)
			If msData.Options_FilterCOS <> Value Then
				msData.Options_FilterCOS = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

	''' <summary>
	''' This setter only stores the flag and marks it for saving, download and audit; nothing in
	''' this file reads it.
	''' </summary>
	<Category("Options")> _
	<DisplayName("Require Two Card Control Transactions")> _
	<AdvancedProperty(True)> _
	<PropertyAttributesProvider("DynamicDisabler")> _
	<PropertyOrder(97)> _
	<Description("Instructs the controller to require two different valid cards before granting access at this reader.")> _
	<TypeConverter(GetType(ALBEDEXBoolAttribute))> _
	<DefaultValue(False)> _
	Public Property Options_RequireTwoCards() As Boolean
		Get
			Return msData.Options_RequireTwoCards
		End Get
		Set(ByVal Value As Boolean)
			If msData.Options_RequireTwoCards <> Value Then
				msData.Options_RequireTwoCards = Value
				mbDirty = True
                mbDownload = True
                mbAudit = True
			End If
		End Set
	End Property

#End Region

#End Region

End Class
