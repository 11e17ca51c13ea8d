''' <summary>
''' Holds one controller port's settings in an sControllerPort record and exposes them as
''' property-grid properties, whose setters raise mbDirty and other flags only when a value actually
''' changes. Several properties are views over one stored field: the protocol pickers share
''' msData.Protocol, the dialect pickers share msData.Dialect, the reply-time views share
''' msData.ReplyTime, and AperioIncomingPort shares msData.BaudRate with BaudRate. Protocol pickers
''' cascade into the PortType, BaudRate and DialectMSP1 setters, and PortType in turn resets
''' PortNumber. DynamicDisabler reads mbAdvanced, ControllerType, PortType and Protocol to decide
''' which of these views each property shows, hides or locks. NewPrimaryKey, ParamString and
''' PrimaryKeyString supply the key and the parameter string that ObjectBase overrides.
''' </summary>
<Serializable()> <ZenreRix.ApplicationDeveloper("Pat Example", "Galribex Systems, Inc")>
<System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))>
Public Class cControllerPort
    Inherits ObjectBase

    ''' <summary>
    ''' While False, DynamicDisabler hides every property flagged AdvancedProperty(True):
    ''' ControllerPortID, SPMID, ControllerType, MSP1Number and PortNumber. Set it True to expose
    ''' them.
    ''' </summary>
    Public mbAdvanced As Boolean = False
    ''' <summary>
    ''' Raised by every change to baud rate, Aperio port, reply time, protocol or dialect. This
    ''' class never clears it, so whichever code acts on it must also reset it.
    ''' </summary>
    Public mbMemoryResetRequired As Boolean = False
    Public mEnabled As Boolean = False

    Public Sub New()
        ' Only the class name is set here, and msData stays at its field initializer until it is
        ' assigned.
        mClassName = "ControllerPort"
    End Sub

    Public Sub New(ByVal sData As sControllerPort)
        ' The record is adopted directly rather than through the setters, so loading a port raises
        ' none of the flags the setters raise.
        msData = sData
        mClassName = "ControllerPort"
    End Sub

    Public Sub New(ByVal reader As IDataReader)

    End Sub

#Region "   Digital Power Manager Defs"

    ''' <summary>
    ''' These values are the integers stored in msData.Protocol. No member maps 4, 11 or 14, so a
    ''' stored 4 casts to an unnamed enum value.
    ''' </summary>
    Public Enum enumProtocol
        <ComponentModel.Description("Mercury Security")> Protocol_MSP1 = 0
        <ComponentModel.Description("Schlage RSI")> Protocol_SchlagePIM = 1
        <ComponentModel.Description("Honeywell")> Protocol_Honeywell = 2
        <ComponentModel.Description("Galribex Systems")> Protocol_Galribex = 3
        <ComponentModel.Description("Salto Sallis")> Protocol_Salto = 5
        <ComponentModel.Description("Virtual Port")> Protocol_Virtual = 6
        <ComponentModel.Description("PSIA Client")> Protocol_PSIA = 7
        <ComponentModel.Description("ACU")> Protocol_ACU = 8
        <ComponentModel.Description("SimonsVoss")> Protocol_SimonsVoss = 9
        <ComponentModel.Description("Vanderbilt")> Protocol_Vanderbilt = 10
        <ComponentModel.Description("Kone")> Protocol_KONE = 12
        <ComponentModel.Description("Schneider")> Protocol_Schneider = 13
        <ComponentModel.Description("VertX")> Protocol_VERTX = 15
        <ComponentModel.Description("Aperio")> Protocol_Aperio = 16
    End Enum

    ''' <summary>
    ''' Each narrowed list reuses the enumProtocol numbers, so every picker can cast the same stored
    ''' integer. A stored value that is missing from a list still casts, just without a matching
    ''' member.
    ''' </summary>
    Public Enum enumProtocolSerialOnly
        <ComponentModel.Description("Mercury Security")> Protocol_MSP1 = 0
        <ComponentModel.Description("Schlage RSI")> Protocol_SchlagePIM = 1
        <ComponentModel.Description("Galribex Systems")> Protocol_Galribex = 3
    End Enum

    Public Enum enumProtocolSerialOnlyMSC
        <ComponentModel.Description("Mercury Security")> Protocol_MSP1 = 0
        <ComponentModel.Description("Schlage RSI")> Protocol_SchlagePIM = 1
    End Enum

    ''' <summary>
    ''' Protocol_Undefined (-1) marks a network port whose protocol has not been chosen yet.
    ''' DynamicDisabler checks for it and locks reply time, description and dialect while it is set.
    ''' </summary>
    Public Enum enumProtocolNetworkOnly
        <ComponentModel.Description("Undefined")> Protocol_Undefined = -1
        <ComponentModel.Description("Mercury Security")> Protocol_MSP1 = 0
        <ComponentModel.Description("SimonsVoss")> Protocol_SimonsVoss = 9
        <ComponentModel.Description("Aperio")> Protocol_Aperio = 16
    End Enum

    Public Enum enumProtocolNetworkOnlyEP
        <ComponentModel.Description("Undefined")> Protocol_Undefined = -1
        <ComponentModel.Description("Mercury Security")> Protocol_MSP1 = 0
        <ComponentModel.Description("SimonsVoss")> Protocol_SimonsVoss = 9
    End Enum

    Public Enum enumProtocolNetworkOnlyGalribex
        <ComponentModel.Description("Undefined")> Protocol_Undefined = -1
        <ComponentModel.Description("SimonsVoss")> Protocol_SimonsVoss = 9
    End Enum

    ''' <summary>
    ''' When PortType changes, its setter assigns PortNumber 4 for Network and 6 for Virtual. Serial
    ''' leaves PortNumber as it was.
    ''' </summary>
    Public Enum enumPortType
        <ComponentModel.Description("Serial (RS-485)")> PortType_Serial = 0
        <ComponentModel.Description("Network")> PortType_Network = 1
        <ComponentModel.Description("Virtual")> PortType_Virtual = 2
    End Enum

    Public Enum enumControllerType
        <ComponentModel.Description("Mercury Security LP")> ControllerType_MSC_LP = 0
        <ComponentModel.Description("Mercury Security EP")> ControllerType_MSC_EP = 1
        <ComponentModel.Description("Galribex Systems, Mercury Inside")> ControllerType_GALRIBEX = 2
        <ComponentModel.Description("Galribex Systems")> ControllerType_GALRIBEX_NXT = 3
    End Enum

    ''' <summary>
    ''' Member values equal the bit rate, so msData.BaudRate holds the rate itself, for example
    ''' 19200. A stored 0 is UNDEFINED, and ProtocolNetwork also treats 0 as an unset Aperio port.
    ''' </summary>
    Public Enum enumBaudRate
        <ComponentModel.Description("UNDEFINED")> UNDEFINED = 0
        <ComponentModel.Description("9600 bps")> BPS9600 = 9600
        <ComponentModel.Description("19,200 bps")> BPS19200 = 19200
        <ComponentModel.Description("38,400 bps")> BPS38400 = 38400
        <ComponentModel.Description("115,200 bps")> BPS115200 = 115200
    End Enum

    ''' <summary>
    ''' The three dialect enums all use 0 and 1 on the shared msData.Dialect. Switching protocol
    ''' leaves the number in place, and it is read through whichever dialect picker is visible.
    ''' </summary>
    Public Enum enumDialectMSP1
        <ComponentModel.Description("Controller Default")> Dialect_Default = 0
        <ComponentModel.Description("Mercury Security")> Dialect_MSC = 1
    End Enum

    Public Enum enumDialectSimonsVoss
        <ComponentModel.Description("No TLS (Default)")> Dialect_SimonsVossNoTLS = 0
        <ComponentModel.Description("Use TLS")> Dialect_SimonsVossTLS = 1
    End Enum

    Public Enum enumDialectAperio
        <ComponentModel.Description("No TLS (Default)")> Dialect_AperioNoTLS = 0
        <ComponentModel.Description("Use TLS")> Dialect_AperioTLS = 1
    End Enum

#End Region

    ''' <summary>
    ''' TranslateDisplayName looks up resources by the display text itself, so the resource keys are
    ''' the attribute strings as written on the properties.
    ''' </summary>
    Private Shared resources As System.Resources.ResourceManager = New System.Resources.ResourceManager("ALBEDEX.Res_Strings", Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' These indexes match the PropertyOrder values on the properties, from Description 0 through
    ''' SPMID 10. They do not follow the field order that ParamString uses.
    ''' </summary>
    Private Const sortDescription As Integer = 0
    Private Const sortControllerType As Integer = 1
    Private Const sortProtocol As Integer = 2
    Private Const sortDialect As Integer = 3
    Private Const sortPortType As Integer = 4
    Private Const sortBaudRate As Integer = 5

    Private Const sortReplyTime As Integer = 6
    Private Const sortMSP1Number As Integer = 7

    Private Const sortPortNumber As Integer = 8
    Private Const sortControllerPortID As Integer = 9
    Private Const sortSPMID As Integer = 10

    ''' <summary>
    ''' The one backing record for all properties. Because several properties share fields, a write
    ''' through one view changes what every sibling view returns.
    ''' </summary>
    Private msData As sControllerPort = Nothing
    <System.ComponentModel.ReadOnly(True),
     ZenreRix.AdvancedProperty(True),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     ZenreRix.PropertyOrder(9),
     System.ComponentModel.Description("The Global Unique Identifier (GUID) of this Controller Port.")>
    Public Property ControllerPortID() As String
        Get
            Return msData.ControllerPortID
        End Get
        Set(ByVal value As String)
            ' Comparing first means re-assigning the current value leaves mbDirty untouched. Most
            ' setters below follow the same pattern.
            If msData.ControllerPortID = value Then Exit Property
            msData.ControllerPortID = value
            mbDirty = True
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True),
     ZenreRix.AdvancedProperty(True),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     ZenreRix.PropertyOrder(10),
     System.ComponentModel.Description("The Global Unique Identifier (GUID) of this Controller.")>
    Public Property SPMID() As String
        Get
            Return msData.SPMID
        End Get
        Set(ByVal value As String)
            ' The key is only flagged dirty here, and the new value is not checked against any
            ' other record.
            If msData.SPMID = value Then Exit Property
            msData.SPMID = value
            mbDirty = True
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True),
     ZenreRix.AdvancedProperty(True),
     System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(1),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Controller Type"),
     System.ComponentModel.Description("The manufacturer type of this controller."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property ControllerType() As enumControllerType
        Get
            ' Stored as Integer. The cast accepts any number, so a value outside 0–3 comes back as
            ' an unnamed enum value.
            Return CType(msData.ControllerType, enumControllerType)
        End Get
        Set(ByVal value As enumControllerType)
            If msData.ControllerType = value Then Exit Property
            msData.ControllerType = CInt(value)
            mbDirty = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     ZenreRix.PropertyOrder(0),
     System.ComponentModel.MergableProperty(False),
     System.ComponentModel.DisplayName("Description"),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.Description("The description of this network controller port. Maximum length is 256 characters.")>
    Public Property Description() As String
        Get
            ' VB's = treats Nothing and "" as equal, so a null description also takes this branch.
            ' Only four protocols get a fixed label, and any other protocol returns the empty
            ' stored value. The label is never written into msData, so ParamString still sends the
            ' empty text.
            If msData.Description = "" Then
                Select Case Me.Protocol
                    Case enumProtocol.Protocol_Aperio
                        Return "Aperio"
                    Case enumProtocol.Protocol_MSP1
                        Return "Mercury Security"
                    Case enumProtocol.Protocol_SimonsVoss
                        Return "SimonsVoss"
                    Case enumProtocol.Protocol_Galribex
                        Return "Galribex Systems"
                    Case Else
                        Return msData.Description
                End Select
            Else
                Return msData.Description
            End If
        End Get
        Set(ByVal value As String)
            ' Besides raising mbDirty, Description is the only property here that also raises
            ' mbAudit.
            If msData.Description = value Then Exit Property
            msData.Description = value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True),
     ZenreRix.AdvancedProperty(True),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(7),
     System.ComponentModel.Category("General"),
     System.ComponentModel.DisplayName("MSP1 Driver Number"),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.Description("The unique driver number on this controller.")>
    Public Property MSP1Number() As Integer
        Get
            Return msData.MSP1Number
        End Get
        Set(ByVal value As Integer)
            ' The grid shows this as read-only, so in practice only code assigns the driver
            ' number.
            If msData.MSP1Number = value Then Exit Property
            msData.MSP1Number = value
            mbDirty = True
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True),
     System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(4),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Port Type"),
     System.ComponentModel.Description("The type of this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property PortType() As enumPortType
        Get
            Return CType(msData.PortType, enumPortType)
        End Get
        Set(ByVal value As enumPortType)
            ' msData.PortType is an Integer compared against the enum value, so a stored 1 equals
            ' PortType_Network.
            If msData.PortType = value Then Exit Property
            msData.PortType = CInt(value)
            mbDirty = True
            ' This reads back through the getter, so it switches on the value just stored.
            ' PortNumber's own setter raises mbDirty again only if the number actually differs,
            ' for example 0 becoming 4 on a switch to Network.
            Select Case PortType
                Case enumPortType.PortType_Network
                    Me.PortNumber = 4
                Case enumPortType.PortType_Virtual
                    Me.PortNumber = 6
            End Select
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True),
     ZenreRix.AdvancedProperty(True),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(8),
     System.ComponentModel.DisplayName("Port Number"),
     System.ComponentModel.Category("General"),
     System.ComponentModel.Description("The physical port number on this controller."),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler")>
    Public Property PortNumber() As Integer
        Get
            Return msData.PortNumber
        End Get
        Set(ByVal value As Integer)
            If msData.PortNumber = value Then Exit Property
            msData.PortNumber = value
            mbDirty = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(5),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Baud Rate"),
     System.ComponentModel.Description("The baud rate to the downstream field devices on this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property BaudRate() As enumBaudRate
        Get
            Return CType(msData.BaudRate, cControllerPort.enumBaudRate)
        End Get
        Set(ByVal value As enumBaudRate)
            ' A baud change also raises mbMemoryResetRequired and mbDownload. Note that
            ' AperioIncomingPort writes this same field.
            If msData.BaudRate = value Then Exit Property
            msData.BaudRate = CInt(value)
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(5),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 0, 65535),
     System.ComponentModel.DisplayName("ACU Port"),
     System.ComponentModel.Description("The ACU Port as entered in the Aperio Programming Tool."),
     RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit")>
    Public Property AperioIncomingPort() As Integer
        Get
            ' The port number lives in msData.BaudRate, so on an Aperio network port a value such
            ' as 9999 reads through BaudRate as an unnamed enum value. The validator limits grid
            ' input to 0–65535.
            Return msData.BaudRate
        End Get
        Set(ByVal value As Integer)
            ' A changed port raises the same three flags as a baud-rate change, because it is the
            ' same stored field.
            If msData.BaudRate = value Then Exit Property
            msData.BaudRate = value
            mbMemoryResetRequired = True
            mbDirty = True
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(6),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 50, 150),
     System.ComponentModel.DisplayName("Reply Time (Serial)"),
     System.ComponentModel.Description("The reply time (ms) for this controller port."),
     RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit")>
    Public Property ReplyTimeSerial() As Integer
        Get
            ' The serial view shows the stored milliseconds unscaled. The grid validator limits it
            ' to 50–150, while ReplyTimeNetwork reads the same field multiplied by 10.
            Return msData.ReplyTime
        End Get
        Set(ByVal value As Integer)
            If msData.ReplyTime = value Then Exit Property
            msData.ReplyTime = value
            mbMemoryResetRequired = True
            mbDirty = True
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.Browsable(False),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(6),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Reply Time"),
     System.ComponentModel.Description("The reply time (ms) for this controller port.")>
    Public Property ReplyTime() As Integer
        Get
            Return msData.ReplyTime
        End Get
        Set(ByVal value As Integer)
            ' There is no change check here, so assigning the current value still raises all three
            ' flags.
            msData.ReplyTime = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(6),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Reply Time (Network)"),
     RenbeTra.SmartPropertyGrid.PropertyValidator(GetType(RenbeTra.SmartPropertyGrid.PropertyValidatorMinMax), 500, 1500),
     System.ComponentModel.Description("The reply time (ms) for this controller port."),
     RenbeTra.SmartPropertyGrid.PropertyFeel("trackbaredit")>
    Public Property ReplyTimeNetwork() As Integer
        Get
            ' The network view stores tenths of its value. A stored 100 shows as 1000 ms here,
            ' inside the 500–1500 validator range, while ReplyTimeSerial shows the same 100 as
            ' 100.
            Return msData.ReplyTime * 10
        End Get
        Set(ByVal value As Integer)
            ' value / 10 is floating-point division, and CInt rounds halves to even. So 1000
            ' stores 100, 1005 gives 100.5 and stores 100, and 1015 gives 101.5 and stores 102.
            ' The equality test runs before the guard, so 1 to 4 pass the guard and store 0.
            If msData.ReplyTime = CInt(value / 10) Then Exit Property
            ' Zero and negative input leave ReplyTime unchanged, unless the equality test above
            ' has already exited.
            If value <= 0 Then Exit Property
            msData.ReplyTime = CInt(value / 10)
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.Browsable(False),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(2),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Protocol"),
     System.ComponentModel.Description("The protocol for this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property Protocol() As enumProtocol
        Get
            ' This raw view is hidden from the grid, but Description and DynamicDisabler both
            ' switch on it. The Integer is converted to enumProtocol implicitly.
            Return msData.Protocol
        End Get
        Set(ByVal value As enumProtocol)
            ' Unlike the picker properties below, this setter does not cascade into port type,
            ' baud rate or dialect.
            If msData.Protocol = value Then Exit Property
            msData.Protocol = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(2),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Protocol (Serial)"),
     System.ComponentModel.Description("The protocol for this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property ProtocolSerial() As enumProtocolSerialOnly
        Get
            ' All pickers return the same msData.Protocol. A stored 12 read through this getter
            ' gives a value that enumProtocolSerialOnly has no member for.
            Return msData.Protocol
        End Get
        Set(ByVal value As enumProtocolSerialOnly)
            If msData.Protocol = value Then Exit Property
            msData.Protocol = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True

            ' The protocol is stored first, then port type, baud rate and dialect are forced to
            ' match. Each of those setters does its own change check and raises its own flags.
            ' Protocol_Galribex runs at 19,200 bps and the others at 9600.
            Select Case value
                ' enumProtocol.Protocol_Salto (5) is compared as an integer, so a raw 5 assigned
                ' here gets the same serial defaults, even though the serial-only enum has no
                ' member 5.
                Case enumProtocolSerialOnly.Protocol_SchlagePIM, enumProtocol.Protocol_Salto
                    Me.PortType = cControllerPort.enumPortType.PortType_Serial
                    Me.BaudRate = cControllerPort.enumBaudRate.BPS9600
                    Me.DialectMSP1 = cControllerPort.enumDialectMSP1.Dialect_Default
                Case enumProtocolSerialOnly.Protocol_MSP1
                    ' On a GALRIBEX controller the dialect is forced to Dialect_MSC, and
                    ' DynamicDisabler then locks the DialectMSP1 field, so it cannot be changed
                    ' back in the grid.
                    Select Case ControllerType
                        Case enumControllerType.ControllerType_GALRIBEX
                            Me.PortType = cControllerPort.enumPortType.PortType_Serial
                            Me.BaudRate = cControllerPort.enumBaudRate.BPS9600
                            Me.DialectMSP1 = cControllerPort.enumDialectMSP1.Dialect_MSC
                        Case Else
                            Me.PortType = cControllerPort.enumPortType.PortType_Serial
                            Me.BaudRate = cControllerPort.enumBaudRate.BPS9600
                            Me.DialectMSP1 = cControllerPort.enumDialectMSP1.Dialect_Default
                    End Select
                ' For this protocol, DynamicDisabler also locks PortType and BaudRate and shows
                ' DialectMSP1 read-only, so the defaults forced here stay in place in the grid.
                Case enumProtocolSerialOnly.Protocol_Galribex
                    Me.PortType = cControllerPort.enumPortType.PortType_Serial
                    Me.BaudRate = cControllerPort.enumBaudRate.BPS19200
                    Me.DialectMSP1 = cControllerPort.enumDialectMSP1.Dialect_Default
            End Select
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(2),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Protocol (Serial)"),
     System.ComponentModel.Description("The protocol for this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property ProtocolSerialMSC() As enumProtocolSerialOnlyMSC
        Get
            Return msData.Protocol
        End Get
        Set(ByVal value As enumProtocolSerialOnlyMSC)
            ' Same flag set as ProtocolSerial, but the cascade never looks at ControllerType.
            If msData.Protocol = value Then Exit Property
            msData.Protocol = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True

            ' Every matched value gets the same serial defaults, with Dialect_Default regardless
            ' of controller type.
            Select Case value
                Case enumProtocolSerialOnlyMSC.Protocol_MSP1, enumProtocolSerialOnlyMSC.Protocol_SchlagePIM, enumProtocol.Protocol_Salto
                    Me.PortType = cControllerPort.enumPortType.PortType_Serial
                    Me.BaudRate = cControllerPort.enumBaudRate.BPS9600
                    Me.DialectMSP1 = cControllerPort.enumDialectMSP1.Dialect_Default
            End Select
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(2),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Protocol (Network)"),
     System.ComponentModel.Description("The protocol for this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property ProtocolNetwork() As enumProtocolNetworkOnly
        Get
            Return msData.Protocol
        End Get
        Set(ByVal value As enumProtocolNetworkOnly)
            ' Any change here raises mbMemoryResetRequired and mbDownload before the port-type
            ' cascade runs.
            If msData.Protocol = value Then Exit Property
            msData.Protocol = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True

            ' For these protocols only the port type is forced, and baud rate and dialect keep
            ' their stored values. Protocol_Undefined and any unlisted value match no case, so
            ' only the protocol is stored.
            Select Case value
                Case enumProtocol.Protocol_PSIA,
                     enumProtocolNetworkOnly.Protocol_SimonsVoss,
                     enumProtocol.Protocol_KONE
                    Me.PortType = cControllerPort.enumPortType.PortType_Network
                Case enumProtocolNetworkOnly.Protocol_Aperio
                    Me.PortType = cControllerPort.enumPortType.PortType_Network
                    ' The port number shares msData.BaudRate. A port that was serial at 9600 reads
                    ' 9600 here and keeps it, and only a stored 0 is replaced by 9999.
                    If Me.AperioIncomingPort = 0 Then Me.AperioIncomingPort = 9999
                Case enumProtocolNetworkOnly.Protocol_MSP1
                    Me.PortType = cControllerPort.enumPortType.PortType_Network
                    ' Resets the dialect to default but leaves the stored baud rate untouched.
                    Me.DialectMSP1 = cControllerPort.enumDialectMSP1.Dialect_Default
            End Select
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(2),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Protocol (Network)"),
     System.ComponentModel.Description("The protocol for this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property ProtocolNetworkGalribex() As enumProtocolNetworkOnlyGalribex
        Get
            Return msData.Protocol
        End Get
        Set(ByVal value As enumProtocolNetworkOnlyGalribex)
            If msData.Protocol = value Then Exit Property
            msData.Protocol = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True

            ' Protocol_Undefined (-1) matches no case, so it only stores the protocol and raises
            ' the flags.
            Select Case value
                Case enumProtocolNetworkOnlyGalribex.Protocol_SimonsVoss
                    Me.PortType = cControllerPort.enumPortType.PortType_Network
            End Select
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(2),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Protocol (Network)"),
     System.ComponentModel.Description("The protocol for this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property ProtocolNetworkEP() As enumProtocolNetworkOnlyEP
        Get
            Return msData.Protocol
        End Get
        Set(ByVal value As enumProtocolNetworkOnlyEP)
            If msData.Protocol = value Then Exit Property
            msData.Protocol = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True

            Select Case value
                ' On EP controllers, MSP1 gets the same network defaults as in ProtocolNetwork,
                ' and SimonsVoss only forces the port type.
                Case enumProtocolNetworkOnlyEP.Protocol_MSP1
                    Me.PortType = cControllerPort.enumPortType.PortType_Network
                    Me.DialectMSP1 = cControllerPort.enumDialectMSP1.Dialect_Default
                Case enumProtocolNetworkOnlyEP.Protocol_SimonsVoss
                    Me.PortType = cControllerPort.enumPortType.PortType_Network
            End Select
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(3),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Dialect"),
     System.ComponentModel.Description("The dialect setting for this protocol on this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property DialectMSP1() As enumDialectMSP1
        Get
            Return CType(msData.Dialect, enumDialectMSP1)
        End Get
        Set(ByVal value As enumDialectMSP1)
            ' The value chosen here is what DialectAperio and DialectSimonsVoss read back, since
            ' all three write msData.Dialect.
            If msData.Dialect = value Then Exit Property
            msData.Dialect = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.Browsable(False),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(3),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Dialect"),
     System.ComponentModel.Description("The dialect for this controller port.")>
    Public Property Dialect() As Integer
        Get
            Return msData.Dialect
        End Get
        Set(ByVal value As Integer)
            ' There is no change check here, so every assignment raises all three flags, as in
            ' ReplyTime.
            msData.Dialect = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(3),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Dialect"),
     System.ComponentModel.Description("The dialect setting for this protocol on this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property DialectAperio() As enumDialectAperio
        Get
            Return CType(msData.Dialect, enumDialectAperio)
        End Get
        Set(ByVal value As enumDialectAperio)
            ' Writes the shared dialect field, so choosing Dialect_AperioTLS (1) reads back as
            ' Dialect_MSC through DialectMSP1.
            If msData.Dialect = value Then Exit Property
            msData.Dialect = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True
        End Set
    End Property

    <System.ComponentModel.Category("General"),
     System.ComponentModel.MergableProperty(False),
     ZenreRix.PropertyOrder(3),
     ZenreRix.PropertyAttributesProvider("DynamicDisabler"),
     System.ComponentModel.DisplayName("Dialect"),
     System.ComponentModel.Description("The dialect setting for this protocol on this controller port."),
     System.ComponentModel.TypeConverter(GetType(ZenreRix.EnumDescriptionAttribute))>
    Public Property DialectSimonsVoss() As enumDialectSimonsVoss
        Get
            Return CType(msData.Dialect, enumDialectSimonsVoss)
        End Get
        Set(ByVal value As enumDialectSimonsVoss)
            ' Writes the shared dialect field, so choosing Dialect_SimonsVossTLS also stores 1.
            If msData.Dialect = value Then Exit Property
            msData.Dialect = value
            mbDirty = True
            mbMemoryResetRequired = True
            mbDownload = True
        End Set
    End Property

    ''' <summary>
    ''' Adjusts one property's grid attributes at a time, chosen by attbr.Name. The rules run in a
    ''' fixed order: advanced hiding, translation, controller type, port type, then protocol. A
    ''' later block can undo an earlier one, as when the Aperio network case shows
    ''' AperioIncomingPort again after the port-type block hid it. Because it reads ControllerType,
    ''' PortType and Protocol, setting them through the protocol pickers changes what it returns.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)

        ' Visibility is overridden only for advanced properties, and non-advanced ones keep their
        ' declared Browsable value here.
        If attbr.IsAdvanced Then
            attbr.IsBrowsable = mbAdvanced
        End If

        ' Translation runs before the later blocks. A property hidden here by mbAdvanced stays
        ' untranslated, while one hidden later has already been translated. Text with no resource
        ' entry passes through unchanged.
        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If

        ' Each controller type sees one serial and one network protocol picker. EP gets
        ' ProtocolSerialMSC and ProtocolNetworkEP, LP gets ProtocolSerialMSC and ProtocolNetwork,
        ' and both GALRIBEX types get ProtocolSerial and ProtocolNetworkGalribex. The port-type
        ' block below then hides the picker that belongs to the other port type.
        Select Case Me.ControllerType
            Case enumControllerType.ControllerType_MSC_EP
                Select Case attbr.Name
                    Case "ProtocolSerial"
                        attbr.IsBrowsable = False
                    Case "ProtocolNetworkGalribex"
                        attbr.IsBrowsable = False
                    Case "ProtocolNetwork"
                        attbr.IsBrowsable = False
                End Select
            Case enumControllerType.ControllerType_MSC_LP
                Select Case attbr.Name
                    Case "ProtocolSerial"
                        attbr.IsBrowsable = False
                    Case "ProtocolNetworkGalribex"
                        attbr.IsBrowsable = False
                    Case "ProtocolNetworkEP"
                        attbr.IsBrowsable = False
                End Select
            Case enumControllerType.ControllerType_GALRIBEX
                Select Case attbr.Name
                    Case "ProtocolSerialMSC"
                        attbr.IsBrowsable = False
                    Case "ProtocolNetwork"
                        attbr.IsBrowsable = False
                    Case "ProtocolNetworkEP"
                        attbr.IsBrowsable = False
                    Case "DialectMSP1" 'Lock SigIO Dialect to MSC dialect only 
                        attbr.IsReadOnly = True
                End Select
            Case enumControllerType.ControllerType_GALRIBEX_NXT
                Select Case attbr.Name
                    Case "ProtocolSerialMSC"
                        attbr.IsBrowsable = False
                    Case "ProtocolNetwork"
                        attbr.IsBrowsable = False
                    Case "ProtocolNetworkEP"
                        attbr.IsBrowsable = False
                    ' On GALRIBEX_NXT every property other than the three hidden pickers becomes
                    ' read-only, including Description, BaudRate and ProtocolSerial, so this port
                    ' type shows values without allowing edits.
                    Case Else
                        attbr.IsReadOnly = True
                End Select
        End Select

        Select Case Me.PortType
            Case enumPortType.PortType_Network
                ' ProtocolNetwork returns the stored protocol, so this is true only while
                ' msData.Protocol is -1. Once a network protocol is chosen, these fields unlock.
                If Me.ProtocolNetwork = enumProtocolNetworkOnly.Protocol_Undefined Then
                    Select Case attbr.Name
                        Case "ReplyTimeNetwork", "Description", "DialectMSP1"
                            attbr.IsReadOnly = True
                        Case "AperioIncomingPort"
                            attbr.IsBrowsable = False
                    End Select
                End If
                ' Every network port hides the serial fields and the Aperio port here. The
                ' protocol block below shows AperioIncomingPort again only for Protocol_Aperio.
                Select Case attbr.Name
                    Case "ReplyTimeSerial", "BaudRate"
                        attbr.IsBrowsable = False
                    Case "ProtocolSerial", "ProtocolSerialMSC"
                        attbr.IsBrowsable = False
                    Case "AperioIncomingPort"
                        attbr.IsBrowsable = False
                End Select
            Case enumPortType.PortType_Serial
                Select Case attbr.Name
                    Case "ReplyTimeNetwork"
                        attbr.IsBrowsable = False
                    Case "ProtocolNetwork", "ProtocolNetworkGalribex", "ProtocolNetworkEP"
                        attbr.IsBrowsable = False
                    Case "AperioIncomingPort"
                        attbr.IsBrowsable = False
                    ' A serial port's description is read-only, so the grid shows either the
                    ' stored text or the protocol label from the Description getter.
                    Case "Description"
                        attbr.IsReadOnly = True
                End Select
                ' A GALRIBEX_NXT serial port additionally hides reply time, driver number, port
                ' number and port ID, on top of the read-only rule from the controller-type block.
                If Me.ControllerType = enumControllerType.ControllerType_GALRIBEX_NXT Then
                    Select Case attbr.Name
                        Case "ReplyTimeSerial", "MSP1Number", "PortNumber", "ControllerPortID"
                            attbr.IsBrowsable = False
                        Case "AperioIncomingPort"
                            attbr.IsBrowsable = False
                    End Select
                End If
            Case enumPortType.PortType_Virtual
                Select Case attbr.Name
                    Case "ReplyTimeSerial", "ReplyTimeNetwork", "BaudRate", "AperioIncomingPort"
                        attbr.IsBrowsable = False
                    ' With PortType locked and every protocol picker hidden, a virtual port cannot
                    ' change its port type or protocol through the grid.
                    Case "PortType"
                        attbr.IsReadOnly = True
                    Case "ProtocolSerial", "ProtocolNetwork", "ProtocolNetworkGalribex", "ProtocolSerialMSC", "ProtocolNetworkEP"
                        attbr.IsBrowsable = False
                    Case "Description"
                        attbr.IsReadOnly = True
                End Select
        End Select

        ' This block runs last and sets IsBrowsable True outright on some names, so it overrides
        ' hiding done by the port-type block. An example is DialectMSP1, which is shown read-only
        ' for Galribex and SchlagePIM.
        Select Case Me.Protocol
            Case enumProtocol.Protocol_Aperio
                ' An Aperio protocol on a Virtual port matches neither case, so this block leaves
                ' every attribute as the earlier blocks set it.
                Select Case Me.PortType
                    Case enumPortType.PortType_Serial
                        Select Case attbr.Name
                            Case "PortType", "BaudRate"
                                attbr.IsReadOnly = True
                            Case "DialectAperio"
                                attbr.IsBrowsable = False
                            Case "DialectMSP1"
                                attbr.IsBrowsable = True
                                attbr.IsReadOnly = True
                            Case "DialectSimonsVoss"
                                attbr.IsBrowsable = False
                        End Select
                    Case enumPortType.PortType_Network
                        Select Case attbr.Name
                            Case "PortType", "BaudRate"
                                attbr.IsReadOnly = True
                            ' This undoes the network block's hiding. The network reply time is
                            ' hidden instead, and the dialect is chosen through DialectAperio.
                            Case "AperioIncomingPort"
                                attbr.IsBrowsable = True
                            Case "ReplyTimeNetwork"
                                attbr.IsBrowsable = False
                            Case "DialectAperio"
                                attbr.IsBrowsable = True
                            Case "DialectMSP1"
                                attbr.IsBrowsable = False
                            Case "DialectSimonsVoss"
                                attbr.IsBrowsable = False
                        End Select
                End Select
            ' The port type is locked for any port type, and only the SimonsVoss dialect picker is
            ' shown.
            Case enumProtocol.Protocol_SimonsVoss
                Select Case attbr.Name
                    Case "DialectAperio", "DialectMSP1"
                        attbr.IsBrowsable = False
                    Case "DialectSimonsVoss"
                        attbr.IsBrowsable = True
                    Case "PortType"
                        attbr.IsReadOnly = True
                End Select
            Case enumProtocol.Protocol_Galribex
                Select Case attbr.Name
                    Case "PortType", "BaudRate"
                        attbr.IsReadOnly = True
                    Case "DialectAperio"
                        attbr.IsBrowsable = False
                    Case "DialectMSP1"
                        attbr.IsBrowsable = True
                        attbr.IsReadOnly = True
                    Case "DialectSimonsVoss"
                        attbr.IsBrowsable = False
                End Select
            ' KONE keeps DialectMSP1 editable but locks the port type. Baud rate is not locked
            ' here, but on a network port it is already hidden.
            Case enumProtocol.Protocol_KONE
                Select Case attbr.Name
                    Case "DialectAperio"
                        attbr.IsBrowsable = False
                    Case "DialectMSP1"
                        attbr.IsBrowsable = True
                    Case "DialectSimonsVoss"
                        attbr.IsBrowsable = False
                    Case "PortType"
                        attbr.IsReadOnly = True
                End Select
            ' SchlagePIM is locked to the serial port and 9600 defaults that the serial pickers
            ' set, and its dialect is shown but cannot be edited.
            Case enumProtocol.Protocol_SchlagePIM
                Select Case attbr.Name
                    Case "DialectAperio"
                        attbr.IsBrowsable = False
                    Case "DialectMSP1"
                        attbr.IsBrowsable = True
                        attbr.IsReadOnly = True
                    Case "DialectSimonsVoss"
                        attbr.IsBrowsable = False
                    Case "PortType", "BaudRate"
                        attbr.IsReadOnly = True
                End Select
            ' MSP1 and every remaining protocol show only DialectMSP1, and it stays editable
            ' unless an earlier block locked it.
            Case Else
                Select Case attbr.Name
                    Case "DialectAperio"
                        attbr.IsBrowsable = False
                    Case "DialectMSP1"
                        attbr.IsBrowsable = True
                    Case "DialectSimonsVoss"
                        attbr.IsBrowsable = False
                End Select
        End Select

    End Sub

    Public Overrides Sub NewPrimaryKey()
        ' Assigns through the setter, so the new GUID string differs from the old value and raises
        ' mbDirty.
        Me.ControllerPortID = Guid.NewGuid.ToString
    End Sub

    Public Overrides Function ParamString() As String
        ' Passes the raw stored fields in a fixed order instead of the properties. The Description
        ' fallback label is therefore not sent, ReplyTime goes in its stored unscaled form, and
        ' BaudRate carries the Aperio port number when one is set.
        Return CleanDataString(New Object() {msData.ControllerPortID, msData.SPMID, msData.ControllerType,
                                msData.Description, msData.MSP1Number, msData.PortType,
                                msData.PortNumber, msData.BaudRate, msData.ReplyTime,
                                msData.Protocol, msData.Dialect})
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' A missing key yields "" rather than Nothing. ToString on the String returns the same
        ' text.
        If ControllerPortID Is Nothing Then
            Return ""
        Else
            Return ControllerPortID.ToString
        End If
    End Function

    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim name As String = stroriginal
        ' ResourceManager.GetString returns Nothing when the key has no entry in the resource set.
        ' In that case the original text is returned unchanged, for example a Category of
        ' "General" with no entry stays "General".
        Dim DisplayName As String = resources.GetString(stroriginal)
        If (DisplayName IsNot Nothing) Then
            Return DisplayName
        End If
        Return name
    End Function
End Class
