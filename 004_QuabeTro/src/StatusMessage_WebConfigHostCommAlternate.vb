' Holds the alternate host port settings of one controller as property-grid properties and turns
' them into a "904" text command. Each property names DynamicDisabler as its attribute provider.
' That method hides or locks properties from the current ControllerType and connection type, so
' what it decides depends on the values held when it runs. The three connection-type properties
' read and write one shared field: the grid can show whichever variant fits the controller while
' ToString reads a single value. ToString picks the command layout from that value and calls
' IpAddresstoSignedInteger, which packs dotted IP addresses into signed 32-bit integers, with byte
' order chosen by controller type.
Imports System.ComponentModel
Imports ZenreRix

''' <summary>
''' Marked serializable, so every private backing field below is part of the serialized state,
''' including defaults written back by the HostBaudRate and HostRetryInterval getters.
''' </summary>
<Serializable(), TypeConverter(GetType(PropertiesDeluxeTypeConverter))>
Public Class StatusMessage_WebConfigHostCommAlternate
    Inherits StatusMessage

    ''' <summary>
    ''' Leaves every field at its type default: enums at 0, strings Nothing, integers 0 and booleans
    ''' False. HostBaudRate and HostRetryInterval replace their 0 on first read.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Controller model. DynamicDisabler uses it to choose which connection selector is shown and
    ''' whether the network interface is read-only. ToString and IpAddresstoSignedInteger use it to
    ''' choose the byte order of IP addresses.
    ''' </summary>
    Private _controllertype As ALBEDEX.cSPM.enumControllerType

    ''' <summary>
    ''' Read-only in the grid and has no Category, so it sits outside the Alternate Host Port group;
    ''' it can only be changed from code through the setter.
    ''' </summary>
    <PropertyOrder(7)>
    <System.ComponentModel.ReadOnly(True),
      DisplayName("Controller Type"),
      PropertyAttributesProvider("DynamicDisabler"),
      Description("The type of controller as assigned when this controller was added to the system.")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property ControllerType() As ALBEDEX.cSPM.enumControllerType
        Get
            Return _controllertype
        End Get
        Set(value As ALBEDEX.cSPM.enumControllerType)
            _controllertype = value
        End Set
    End Property

    '*************************
    Private _myHostConnectionType As WebConfigHostConnection
    ''' <summary>
    ''' _myHostConnectionType is the single store behind HostConnectionType,
    ''' HostConnectionTypeAllModes and HostConnectionTypeNetworkOnly. Setting any one of them
    ''' changes what the other two return, because the three enums share the values 0 to 2 and the
    ''' first two share 0 to 4.
    ''' </summary>
    <Category("Alternate Host Port"),
     PropertyOrder(0),
     DisplayName("Connection Type"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Controller to Host Connection Type")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property HostConnectionType() As WebConfigHostConnection
        Get
            Return _myHostConnectionType
        End Get
        Set(value As WebConfigHostConnection)
            _myHostConnectionType = value
        End Set
    End Property

    <Category("Alternate Host Port"),
     PropertyOrder(0),
     DisplayName("Connection Type"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Controller to Host Connection Type")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property HostConnectionTypeAllModes() As WebConfigHostConnectionAllModes
        Get
            ' Reads the stored number under the wider enum, so a stored 3 comes back as
            ' WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232.
            Return _myHostConnectionType
        End Get
        Set(value As WebConfigHostConnectionAllModes)
            ' Values 5 (RS-485) and 6 (Serial Adapter) are kept as numbers in a
            ' WebConfigHostConnection field that names neither. HostConnectionType then returns a
            ' number that none of its members match.
            _myHostConnectionType = value
        End Set
    End Property

    <Category("Alternate Host Port"),
     PropertyOrder(0),
     DisplayName("Connection Type"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Controller to Host Connection Type")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property HostConnectionTypeNetworkOnly() As WebConfigHostConnectionNetworkOnly
        Get
            Return _myHostConnectionType
        End Get
        Set(value As WebConfigHostConnectionNetworkOnly)
            ' The named members here can only supply 0, 1 or 2. Reading returns whatever is
            ' stored, so a serial value set through another selector appears here as an unnamed
            ' number such as 3.
            _myHostConnectionType = value
        End Set
    End Property

    ''' <summary>
    ''' Sent only in the IP client command, after the retry interval; DynamicDisabler hides it for
    ''' IP server and every serial connection.
    ''' </summary>
    Private _myHostConnectionMode As WebConfigHostConnectionMode
    <Category("Alternate Host Port"),
     PropertyOrder(11),
     DisplayName("Connection Mode"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("The connection mode for this controller.")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property ConnectionMode() As WebConfigHostConnectionMode
        Get
            Return _myHostConnectionMode
        End Get
        Set(value As WebConfigHostConnectionMode)
            _myHostConnectionMode = value
        End Set
    End Property

    ''' <summary>
    ''' Sent in the IP client and IP server commands. ToString adds 16 to the two TLS values when
    ''' EnablePeerCertificate is set.
    ''' </summary>
    Private _myDataSecurityNetwork As WebConfigHostDataSecurityNetwork
    <Category("Alternate Host Port"),
     PropertyOrder(5),
     DisplayName("Network Security"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Level of Network Security for this controller")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property DataSecurityNetwork() As WebConfigHostDataSecurityNetwork
        Get
            Return _myDataSecurityNetwork
        End Get
        Set(value As WebConfigHostDataSecurityNetwork)
            _myDataSecurityNetwork = value
        End Set
    End Property

    ''' <summary>
    ''' Takes the place of the network security value in every serial command layout.
    ''' </summary>
    Private _myDataSecuritySerial As WebConfigHostDataSecuritySerial
    <Category("Alternate Host Port"),
     PropertyOrder(5),
     DisplayName("Serial Security"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Level of Serial Security for this controller")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property DataSecuritySerial() As WebConfigHostDataSecuritySerial
        Get
            Return _myDataSecuritySerial
        End Get
        Set(value As WebConfigHostDataSecuritySerial)
            _myDataSecuritySerial = value
        End Set
    End Property

    Private _myHostBaudRate As WebConfigHostBaudRate
    <Category("Alternate Host Port"),
     PropertyOrder(7),
     DisplayName("Baud Rate"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Baud Rate for this controller")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property HostBaudRate() As WebConfigHostBaudRate
        Get
            ' 0 is not a member of WebConfigHostBaudRate, so 0 means the field was never set. The
            ' getter then stores 9600, so the first read changes the field itself.
            If _myHostBaudRate = 0 Then _myHostBaudRate = WebConfigHostBaudRate.WEB_CONFIG_HOST_BAUDRATE_9600
            Return _myHostBaudRate
        End Get
        Set(value As WebConfigHostBaudRate)
            _myHostBaudRate = value
        End Set
    End Property

    ''' <summary>
    ''' Only the RS-232 command includes flow control, and DynamicDisabler hides it for every other
    ''' serial mode and for both IP modes.
    ''' </summary>
    Private _myHostFlowControl As WebConfigHostFlowControl
    <Category("Alternate Host Port"),
     PropertyOrder(6),
     DisplayName("Flow Control"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Flow Control for RS-232 Serial")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property HostFlowControl() As WebConfigHostFlowControl
        Get
            Return _myHostFlowControl
        End Get
        Set(value As WebConfigHostFlowControl)
            _myHostFlowControl = value
        End Set
    End Property

    Private _myHostRetryInterval As WebConfigHostRetryInterval
    <Category("Alternate Host Port"),
     PropertyOrder(10),
     DisplayName("Host Retry"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Retry interval for this controller")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property HostRetryInterval() As WebConfigHostRetryInterval
        Get
            ' Same lazy default as the baud rate: an unset 0 becomes 5 seconds on first read and
            ' stays stored.
            If _myHostRetryInterval = 0 Then _myHostRetryInterval = WebConfigHostRetryInterval.WEB_CONFIG_HOST_RETRYINTERVAL_5
            Return _myHostRetryInterval
        End Get
        Set(value As WebConfigHostRetryInterval)
            _myHostRetryInterval = value
        End Set
    End Property

    ''' <summary>
    ''' Has no default, so an unset field stays 0, which matches neither NIC member, and that 0 is
    ''' written into both IP commands as it is.
    ''' </summary>
    Private _myHostNetworkInterface As WebConfigHostNetworkInterface
    <Category("Alternate Host Port"),
     PropertyOrder(1),
     DisplayName("Network Interface"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Controller Network Interface port")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property HostNetworkInterface() As WebConfigHostNetworkInterface
        Get
            Return _myHostNetworkInterface
        End Get
        Set(value As WebConfigHostNetworkInterface)
            _myHostNetworkInterface = value
        End Set
    End Property

    ''' <summary>
    ''' Holds 0 or 1. The IP server command sends it as a number, and DynamicDisabler converts it
    ''' with CBool to show or hide the two address fields.
    ''' </summary>
    Private _myHostAuthorizedIPAddress As WebConfigHostAuthorizedIPAddress
    <Category("Alternate Host Port"),
     PropertyOrder(7),
     DisplayName("Authorized IP Address"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Enables Address restriction for communicating with this controller")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property HostAuthorizedIPAddress() As WebConfigHostAuthorizedIPAddress
        Get
            Return _myHostAuthorizedIPAddress
        End Get
        Set(value As WebConfigHostAuthorizedIPAddress)
            _myHostAuthorizedIPAddress = value
        End Set
    End Property

    ''' <summary>
    ''' In both IP modes ToString subtracts 524288 from this when UseIPv6Only is set; serial
    ''' commands send it unchanged.
    ''' </summary>
    Private _myCommAddress As Integer
    <Category("Alternate Host Port"),
     PropertyOrder(1),
     DisplayName("Comm Address"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Communication Address")>
    Public Property CommAddress() As Integer
        Get
            Return _myCommAddress
        End Get
        Set(value As Integer)
            _myCommAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Used only in IP server mode with restriction enabled. It goes through
    ''' IpAddresstoSignedInteger, which yields 0 for text that is not four dot-separated numbers.
    ''' </summary>
    Private _myAuthorizedIPAddress1 As String
    <Category("Alternate Host Port"),
     PropertyOrder(8),
     DisplayName("Authorized IP Address 1"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("First IP Address for address restriction")>
    Public Property AuthorizedIPAddress1() As String
        Get
            Return _myAuthorizedIPAddress1
        End Get
        Set(value As String)
            _myAuthorizedIPAddress1 = value
        End Set
    End Property

    Private _myAuthorizedIPAddress2 As String
    <Category("Alternate Host Port"),
     PropertyOrder(9),
     DisplayName("Authorized IP Address 2"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Second IP Address for address restriction")>
    Public Property AuthorizedIPAddress2() As String
        Get
            Return _myAuthorizedIPAddress2
        End Get
        Set(value As String)
            _myAuthorizedIPAddress2 = value
        End Set
    End Property

    Private _myPort As Integer
    <Category("Alternate Host Port"),
     PropertyOrder(2),
     DisplayName("Port"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Port")>
    Public Property CommPort() As Integer
        Get
            Return _myPort
        End Get
        Set(value As Integer)
            ' Clamps only from above, so 40000 is stored as 32767, while negative values pass
            ' unchanged.
            If value > 32767 Then value = 32767
            _myPort = value
        End Set
    End Property

    Private _myHostName As String
    <Category("Alternate Host Port"),
     PropertyOrder(7),
     DisplayName("Host Name"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Host Name used for this controller")>
    Public Property HostName() As String
        Get
            Return _myHostName
        End Get
        Set(value As String)
            ' Len of Nothing is 0, so Nothing is stored unchanged; a 300-character name keeps its
            ' first 256 characters.
            If Len(value) > 256 Then
                _myHostName = Left(value, 256)
            Else
                _myHostName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' IP client sends this only when HostName is empty; otherwise the command carries 0 in the IP
    ''' position.
    ''' </summary>
    Private _myHostIPAddress As String
    <Category("Alternate Host Port"),
     PropertyOrder(8),
     DisplayName("Host IP Address"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Host IP Address used for this controller")>
    Public Property HostIPAddress() As String
        Get
            Return _myHostIPAddress
        End Get
        Set(value As String)
            _myHostIPAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Has no field of its own in the command; ToString lowers the comm address by 524288 instead.
    ''' </summary>
    Private _UseIPv6Only As Boolean
    <Category("Alternate Host Port"),
     PropertyOrder(3),
     DisplayName("Use IPv6 Only"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Use IPv6 Only")>
    Public Property UseIPv6Only() As Boolean
        Get
            Return _UseIPv6Only
        End Get
        Set(value As Boolean)
            _UseIPv6Only = value
        End Set
    End Property

    ''' <summary>
    ''' Adds 16 to the network security value only for TLS Required and TLS If Available; with None
    ''' or AES it leaves the command unchanged.
    ''' </summary>
    Private _myEnablePeerCertificate As Boolean
    <Category("Alternate Host Port"),
     PropertyOrder(4),
     DisplayName("Enable Peer Certificate"),
     PropertyAttributesProvider("DynamicDisabler"),
     Description("Require Peer Certificate for communications")>
    Public Property EnablePeerCertificate() As Boolean
        Get
            Return _myEnablePeerCertificate
        End Get
        Set(value As Boolean)
            _myEnablePeerCertificate = value
        End Set
    End Property

    ''' <summary>
    ''' Works on one property's attributes, identified by attbr.Name, in four passes. The passes
    ''' are: controller type for the three connection selectors, then HostConnectionType, then
    ''' HostConnectionTypeAllModes, then a read-only lock for listed controllers. A later pass
    ''' overwrites an earlier one for the same name. Apart from a few explicit True assignments it
    ''' only hides, so any other property keeps the visibility attbr already had.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)

        ' FS#440
        ' Get ControllerType and use it to disable
        ' incorrect comm options.  Then disable based
        ' on Network Interface Type (regular client/server, or interface-based)
        ' and then based on currently-selected connection type.

        Select Case attbr.Name
            ' Hidden for cSPM, cSPM_II and MD_II; every other type leaves this selector as it was.
            Case "HostConnectionTypeNetworkOnly"
                ' EN version of comm options.
                ' Don't show serial port stuff.
                Select Case Me.ControllerType
                    Case ALBEDEX.cSPM.enumControllerType.cSPM,
                         ALBEDEX.cSPM.enumControllerType.cSPM_II,
                         ALBEDEX.cSPM.enumControllerType.MD_II
                        attbr.IsBrowsable = False
                End Select

            ' Hidden only for the listed types, so for a type not listed, such as cSPM_II or
            ' MD_II, this selector keeps its current visibility.
            Case "HostConnectionType"
                ' DEN version of comm options.
                ' Allow MODEM if controller is D210.
                Select Case Me.ControllerType
                    Case ALBEDEX.cSPM.enumControllerType.cSPM,
                         ALBEDEX.cSPM.enumControllerType.D350_Embedded, 'IP or RS232(noModem)
                         ALBEDEX.cSPM.enumControllerType.cBoxHSS,
                         ALBEDEX.cSPM.enumControllerType.cBoxII,
                         ALBEDEX.cSPM.enumControllerType.cBoxIII,
                         ALBEDEX.cSPM.enumControllerType.TSPM,
                         ALBEDEX.cSPM.enumControllerType.TSPMII,
                         ALBEDEX.cSPM.enumControllerType.TSPM_Embedded,
                         ALBEDEX.cSPM.enumControllerType.TSPMII_Embedded
                        attbr.IsBrowsable = False
                End Select

            ' The only selector set in both directions: shown for cSPM and hidden for every other
            ' type.
            Case "HostConnectionTypeAllModes"
                ' Only the cSPM offers all connection modes.
                Select Case Me.ControllerType
                    Case ALBEDEX.cSPM.enumControllerType.cSPM
                        attbr.IsBrowsable = True
                    Case Else
                        attbr.IsBrowsable = False
                End Select

        End Select

        ' Continue to dyn disable comm options based
        ' on connection type.
        Select Case Me.HostConnectionType
            ' This pass reads the shared field, so it reacts to values chosen through any of the
            ' three selectors. A stored 5 or 6 matches no case here, and only the next pass
            ' applies.
            Case WebConfigHostConnection.WEB_CONFIG_HOST_CONNECTION_DISABLED
                ' nothing else to show
                Select Case attbr.Name
                    ' The three selectors are skipped so a connection can still be picked, and
                    ' whatever the first pass decided for them stands.
                    Case "HostConnectionType", "HostConnectionTypeNetworkOnly", "HostConnectionTypeAllModes"
                        ' do nothing
                    Case Else
                        attbr.IsBrowsable = False
                End Select
            ' IP client keeps host name, IP address, port, retry, mode and NIC visible by not
            ' touching them, and forces network security visible.
            Case WebConfigHostConnection.WEB_CONFIG_HOST_CONNECTION_IPCLIENT
                Select Case attbr.Name
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress"
                        attbr.IsBrowsable = False
                    Case "HostBaudRate", "HostFlowControl", "DataSecuritySerial"
                        attbr.IsBrowsable = False
                    Case "DataSecurityNetwork"
                        attbr.IsBrowsable = True
                End Select

            Case WebConfigHostConnection.WEB_CONFIG_HOST_CONNECTION_IPSERVER
                Select Case attbr.Name
                    ' A server waits for connections, so the host target, mode, retry and serial
                    ' settings are hidden.
                    Case "HostName", "ConnectionMode", "HostBaudRate",
                            "HostFlowControl", "HostRetryInterval",
                            "DataSecuritySerial",
                            "HostIPAddress"
                        attbr.IsBrowsable = False
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2"
                        ' CBool maps Allow All (0) to False and Require Authorized IP Address (1)
                        ' to True, so the two address fields appear only when restriction is on.
                        attbr.IsBrowsable = CBool(Me.HostAuthorizedIPAddress)
                    Case "DataSecurityNetwork"
                        attbr.IsBrowsable = True
                End Select

            ' Modem keeps CommAddress, HostBaudRate and DataSecuritySerial, the fields its command
            ' sends, and hides flow control along with the network settings.
            Case WebConfigHostConnection.WEB_CONFIG_HOST_CONNECTION_SERIAL_MODEM
                Select Case attbr.Name
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress",
                        "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False
                    Case "HostFlowControl", "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False
                End Select

            ' RS-232 differs from modem only by leaving HostFlowControl visible, since its command
            ' sends flow control.
            Case WebConfigHostConnection.WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232
                Select Case attbr.Name
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress",
                        "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False
                    Case "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False
                End Select

        End Select

        ' Second pass over the same field under the wider enum. For 0 to 4 it repeats the
        ' decisions above, and it adds the RS-485 and Serial Adapter cases.
        Select Case Me.HostConnectionTypeAllModes
            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_DISABLED
                ' nothing else to show
                Select Case attbr.Name
                    Case "HostConnectionType", "HostConnectionTypeNetworkOnly", "HostConnectionTypeAllModes"
                        ' do nothing
                    Case Else
                        attbr.IsBrowsable = False
                End Select
            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_IPCLIENT
                Select Case attbr.Name
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress"
                        attbr.IsBrowsable = False
                    Case "HostBaudRate", "HostFlowControl", "DataSecuritySerial"
                        attbr.IsBrowsable = False
                    Case "DataSecurityNetwork"
                        attbr.IsBrowsable = True
                End Select

            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_IPSERVER
                Select Case attbr.Name
                    Case "HostName", "ConnectionMode", "HostBaudRate",
                            "HostFlowControl", "HostRetryInterval",
                            "DataSecuritySerial",
                            "HostIPAddress"
                        attbr.IsBrowsable = False
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2"
                        attbr.IsBrowsable = CBool(Me.HostAuthorizedIPAddress)
                    Case "DataSecurityNetwork"
                        attbr.IsBrowsable = True
                End Select

            ' Serial Adapter hides the same set as modem and RS-485, matching a command of
            ' address, serial security, mode and baud rate.
            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_ADAPTER
                Select Case attbr.Name
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress",
                        "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False
                    Case "HostFlowControl", "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False
                End Select

            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_MODEM
                Select Case attbr.Name
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress",
                        "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False
                    Case "HostFlowControl", "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False
                End Select

            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232
                Select Case attbr.Name
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress",
                        "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False
                    Case "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False
                End Select
            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_RS485
                Select Case attbr.Name
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress",
                        "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False
                    Case "HostFlowControl", "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False
                End Select
        End Select

        ' The NIC choice becomes read-only for these types but keeps its visibility, so a NIC
        ' property hidden by an earlier pass stays hidden.
        Select Case Me.ControllerType
            Case ALBEDEX.cSPM.enumControllerType.cSPM,
                 ALBEDEX.cSPM.enumControllerType.cSPM_II,
                 ALBEDEX.cSPM.enumControllerType.D350_Embedded,
                 ALBEDEX.cSPM.enumControllerType.MD_II,
                 ALBEDEX.cSPM.enumControllerType.cBoxHSS,
                 ALBEDEX.cSPM.enumControllerType.cBoxII,
                 ALBEDEX.cSPM.enumControllerType.cBoxIII
                ' These controllers are single-nic, so make
                ' the network interface selection read-only.
                Select Case attbr.Name
                    Case "HostNetworkInterface"
                        attbr.IsReadOnly = True
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Builds a space-separated command of 904, the SPMNumber inherited from StatusMessage, and
    ''' fields whose order depends on the connection type. The fifth field is the mode code, equal
    ''' to the WebConfigHostConnectionAllModes value: 1 server, 2 client, 3 RS-232, 4 modem, 5
    ''' RS-485 and 6 adapter. Enum properties are concatenated as their numbers. A stored value
    ''' outside the enum matches no case and returns an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' convert to ASCII

        Dim sHostName As String = ""
        Dim sCmd As String = ""

        ' A HostName of Nothing makes For Each throw, which the empty Catch absorbs, leaving
        ' sHostName empty. Otherwise embedded null characters are dropped, so a name padded with
        ' trailing nulls keeps only its visible characters.
        Try
            For Each a As Char In Me.HostName
                If a <> vbNullChar Then
                    sHostName &= a.ToString
                End If
            Next
        Catch ex As Exception
        End Try
        Select Case Me.HostConnectionTypeAllModes
            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_DISABLED
                ' Disabled sends zeros for address, security and mode, so SPMNumber 3 gives 904 3
                ' 0 0 0.
                sCmd = "904 " & Me.SPMNumber & " 0 0 0"

            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_IPCLIENT
                Dim sIP As String
                ' cBoxII, cBoxIII and D350_Embedded ask for the reversed byte order; every other
                ' type gets the normal one.
                Select Case Me.ControllerType
                    Case ALBEDEX.cSPM.enumControllerType.cBoxII, ALBEDEX.cSPM.enumControllerType.cBoxIII, ALBEDEX.cSPM.enumControllerType.D350_Embedded
                        sIP = IpAddresstoSignedInteger(Me.HostIPAddress, True)
                    Case Else
                        sIP = IpAddresstoSignedInteger(Me.HostIPAddress, False)
                End Select
                Dim iCommAddress As Integer = Me.CommAddress
                ' IPv6-only is folded into the address field, so address 5 is sent as -524283.
                If Me.UseIPv6Only Then
                    iCommAddress -= 524288 '&H80000
                End If
                ' Starts from the numeric security value; with a peer certificate TLS Required 3
                ' becomes 19 and TLS If Available 4 becomes 20.
                Dim iDataSecurity As Integer = Me.DataSecurityNetwork
                Select Case Me.DataSecurityNetwork
                    Case WebConfigHostDataSecurityNetwork.WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSREQUIRED,
                         WebConfigHostDataSecurityNetwork.WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSAVAILABLE
                        If Me.EnablePeerCertificate Then iDataSecurity += 16
                End Select
                ' An empty or Nothing HostName selects the IP-address form, with two double-quote
                ' characters in the name position. Otherwise the IP position is 0 and the
                ' null-stripped name is sent.
                If Me.HostName = "" Then
                    sCmd = "904 " & Me.SPMNumber & " " &
                        iCommAddress & " " &
                        iDataSecurity & " 2 " &
                        sIP & " " & Me.CommPort & " " &
                        Me.HostRetryInterval & " " & Me.ConnectionMode & " """" " &
                        Me.HostNetworkInterface
                Else
                    sCmd = "904 " & Me.SPMNumber & " " &
                        iCommAddress & " " &
                        iDataSecurity & " 2 0 " &
                        Me.CommPort & " " &
                        Me.HostRetryInterval & " " & Me.ConnectionMode & " " & sHostName & " " &
                        Me.HostNetworkInterface
                End If

            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_IPSERVER
                Dim SIP1, sIP2 As String
                ' Authorized addresses are sent as 0 when restriction is off. When it is on they
                ' are converted with the same controller-based byte order as the client address.
                Select Case Me.HostAuthorizedIPAddress
                    Case WebConfigHostAuthorizedIPAddress.WEB_CONFIG_HOST_AUTHORIZEDIPADDRESS_DISABLE
                        SIP1 = "0"
                        sIP2 = "0"
                    Case WebConfigHostAuthorizedIPAddress.WEB_CONFIG_HOST_AUTHORIZEDIPADDRESS_ENABLE
                        Select Case Me.ControllerType
                            Case ALBEDEX.cSPM.enumControllerType.cBoxII, ALBEDEX.cSPM.enumControllerType.cBoxIII, ALBEDEX.cSPM.enumControllerType.D350_Embedded
                                SIP1 = IpAddresstoSignedInteger(Me.AuthorizedIPAddress1, True)
                                sIP2 = IpAddresstoSignedInteger(Me.AuthorizedIPAddress2, True)
                            Case Else
                                SIP1 = IpAddresstoSignedInteger(Me.AuthorizedIPAddress1, False)
                                sIP2 = IpAddresstoSignedInteger(Me.AuthorizedIPAddress2, False)
                        End Select
                End Select
                Dim iCommAddress As Integer = Me.CommAddress
                If Me.UseIPv6Only Then
                    iCommAddress -= 524288 '&H80000
                End If
                Dim iDataSecurity As Integer = Me.DataSecurityNetwork
                Select Case Me.DataSecurityNetwork
                    Case WebConfigHostDataSecurityNetwork.WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSREQUIRED,
                        WebConfigHostDataSecurityNetwork.WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSAVAILABLE
                        If Me.EnablePeerCertificate Then iDataSecurity += 16
                End Select
                ' Server layout: address, security, mode 1, both authorized addresses, port, the
                ' restriction flag and the NIC.
                sCmd = "904 " & Me.SPMNumber & " " & iCommAddress & " " & iDataSecurity & " 1 " &
                    SIP1 & " " & sIP2 & " " & Me.CommPort & " " & Me.HostAuthorizedIPAddress & " " &
                    Me.HostNetworkInterface

            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_ADAPTER
                ' Serial layouts carry only address, serial security, mode code and baud rate. An
                ' unset baud rate reads as 9600, so an adapter at address 1 on SPMNumber 3 gives
                ' 904 3 1 0 6 9600.
                sCmd = "904 " & Me.SPMNumber & " " & Me.CommAddress & " " & Me.DataSecuritySerial & " 6 " & Me.HostBaudRate
            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_MODEM
                sCmd = "904 " & Me.SPMNumber & " " & Me.CommAddress & " " & Me.DataSecuritySerial & " 4 " & Me.HostBaudRate
            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232
                ' RS-232 alone appends flow control, 0 for off or 1 for CTS/RTS.
                sCmd = "904 " & Me.SPMNumber & " " & Me.CommAddress & " " & Me.DataSecuritySerial & " 3 " & Me.HostBaudRate & " " & Me.HostFlowControl
            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_RS485
                sCmd = "904 " & Me.SPMNumber & " " & Me.CommAddress & " " & Me.DataSecuritySerial & " 5 " & Me.HostBaudRate
        End Select
        Return sCmd
    End Function

    ''' <summary>
    ''' Splits the text on dots and shifts the four parts into an unsigned 32-bit value, with the
    ''' first part in the highest byte, or the lowest when reversal applies. Reversal is honoured
    ''' only for the cBox/D350 and TSPM groups; other types ignore bReverseIt. Any exception, such
    ''' as fewer than four parts or a non-numeric part, is logged and the result stays 0.
    ''' </summary>
    Private Function IpAddresstoSignedInteger(ByVal p_strIP As String, Optional ByVal bReverseIt As Boolean = False) As Integer
        ' NOTE:  It appears that the Host network (IP server) uses REVERSED
        '        IP addresses.  UI shows an IP address as 133.45.32.1, but
        '        Host looks at 1.32.45.133

        Dim retval As Integer

        Dim cg() As String = Split(p_strIP, ".")
        Try
            Dim wResult As UInt32
            Select Case Me.ControllerType
                Case ALBEDEX.cSPM.enumControllerType.cBoxII, ALBEDEX.cSPM.enumControllerType.cBoxIII, ALBEDEX.cSPM.enumControllerType.D350_Embedded
                    If (bReverseIt) Then
                        GalribexLog.Info("StatusMessage_WebConfigHostCommAlternate: IpAddresstoSignedInteger..Next IP Address is reversed.")
                        wResult = (CLng(cg(3)) << 24) +
                                    (CLng(cg(2)) << 16) +
                                    (CLng(cg(1)) << 8) +
                                     CLng(cg(0))
                    Else
                        wResult = (CLng(cg(0)) << 24) +
                                  (CLng(cg(1)) << 16) +
                                  (CLng(cg(2)) << 8) +
                                   CLng(cg(3))

                    End If
                Case ALBEDEX.cSPM.enumControllerType.TSPM,
                     ALBEDEX.cSPM.enumControllerType.TSPMII,
                     ALBEDEX.cSPM.enumControllerType.TSPM_Embedded,
                     ALBEDEX.cSPM.enumControllerType.TSPMII_Embedded
                    If (bReverseIt) Then
                        GalribexLog.Info("StatusMessage_WebConfigHostCommAlternate: IpAddresstoSignedInteger..Next IP Address is reversed.")
                        wResult = (CLng(cg(3)) << 24) +
                                    (CLng(cg(2)) << 16) +
                                    (CLng(cg(1)) << 8) +
                                     CLng(cg(0))
                    Else
                        wResult = (CLng(cg(0)) << 24) +
                                  (CLng(cg(1)) << 16) +
                                  (CLng(cg(2)) << 8) +
                                   CLng(cg(3))
                    End If

                Case Else
                    wResult = (CLng(cg(0)) << 24) +
                            (CLng(cg(1)) << 16) +
                            (CLng(cg(2)) << 8) +
                             CLng(cg(3))
            End Select
            retval = BitConverter.ToInt32(BitConverter.GetBytes(wResult), 0)
        Catch ex As Exception
            GalribexLog.[Error]("StatusMessage_WebConfigHostCommAlternate.IpAddresstoSignedInteger:" & ex.ToString())
        End Try
        ' Assigning the function name sets the return value. retval is still 0 if the Try failed,
        ' so a bad address is logged and sent as 0.
        IpAddresstoSignedInteger = retval
        GalribexLog.Info("StatusMessage_WebConfigHostCommAlternate.IpAddresstoSignedInteger: Convert " & p_strIP & " to " & retval)
    End Function

    ''' <summary>
    ''' Its number is used directly: sent as the next-to-last field of the IP server command and
    ''' turned into a Boolean by CBool in DynamicDisabler.
    ''' </summary>
    Public Enum WebConfigHostAuthorizedIPAddress As Integer
        <Description("Allow All")>
        WEB_CONFIG_HOST_AUTHORIZEDIPADDRESS_DISABLE = 0 ' 0: Disable
        <Description("Require Authorized IP Address")>
        WEB_CONFIG_HOST_AUTHORIZEDIPADDRESS_ENABLE = 1
    End Enum

    ''' <summary>
    ''' Values 0 to 4 equal the mode codes ToString writes and the first five values of
    ''' WebConfigHostConnectionAllModes, which lets the three selectors share one backing field.
    ''' </summary>
    Public Enum WebConfigHostConnection As Integer
        <Description("Disabled")>
        WEB_CONFIG_HOST_CONNECTION_DISABLED = 0 ' 0: Disable
        <Description("IP Server")>
        WEB_CONFIG_HOST_CONNECTION_IPSERVER = 1 ' 1: Continuous
        <Description("IP Client")>
        WEB_CONFIG_HOST_CONNECTION_IPCLIENT = 2 ' 2: TCP/IP Client
        <Description("Serial RS-232")>
        WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232 = 3 ' 3: Serial RS-232
        <Description("Serial Modem")>
        WEB_CONFIG_HOST_CONNECTION_SERIAL_MODEM = 4 ' 4: Serial Modem
    End Enum

    ''' <summary>
    ''' Sent as 0 or 1 in the IP client command only.
    ''' </summary>
    Public Enum WebConfigHostConnectionMode As Integer
        <Description("Continuous")>
        WEB_CONFIG_HOST_CONNECTIONMODE_CONTINUOUS = 0 ' 0: Continuous
        <Description("On-Demand")>
        WEB_CONFIG_HOST_CONNECTIONMODE_ONDEMAND = 1 ' 1: On-Demand
    End Enum

    ''' <summary>
    ''' Value 1 has no member; 3 and 4 are the two values to which ToString adds 16 for a peer
    ''' certificate.
    ''' </summary>
    Public Enum WebConfigHostDataSecurityNetwork As Integer
        <Description("None")>
        WEB_CONFIG_HOST_DATASECURITYNETWORK_NONE = 0 ' 0: None
        <Description("AES with Password")>
        WEB_CONFIG_HOST_DATASECURITYNETWORK_AESPASSWORD = 2 ' 2: AES with password
        <Description("TLS Required")>
        WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSREQUIRED = 3 ' 3: TLS Required
        <Description("TLS If Available")>
        WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSAVAILABLE = 4 ' 4: TLS If Available
    End Enum

    Public Enum WebConfigHostDataSecuritySerial As Integer
        <Description("None")>
        WEB_CONFIG_HOST_DATASECURITYSERIAL_NONE = 0 ' 0: None
        <Description("AES with Password")>
        WEB_CONFIG_HOST_DATASECURITYSERIAL_AESPASSWORD = 2 ' 2: AES with password
    End Enum

    Public Enum WebConfigHostFlowControl As Integer
        <Description("Off")>
        WEB_CONFIG_HOST_FLOWCONTROL_OFF = 0 ' 0: Off
        <Description("CTS/RTS Handshake")>
        WEB_CONFIG_HOST_FLOWCONTROL_HANDSHAKE = 1 ' 1: hardware flow control using CTS/RTS handshake
    End Enum

    ''' <summary>
    ''' Each member's value is the rate itself, so the serial commands carry the real rate. Having
    ''' no 0 member is why the getter defaults an unset field to 9600.
    ''' </summary>
    Public Enum WebConfigHostBaudRate As Integer
        <Description("9600 bps")>
        WEB_CONFIG_HOST_BAUDRATE_9600 = 9600
        <Description("19,200 bps")>
        WEB_CONFIG_HOST_BAUDRATE_19200 = 19200
        <Description("38,400 bps")>
        WEB_CONFIG_HOST_BAUDRATE_38400 = 38400
        <Description("57,600 bps")>
        WEB_CONFIG_HOST_BAUDRATE_57600 = 57600
        <Description("115,200 bps")>
        WEB_CONFIG_HOST_BAUDRATE_115200 = 115200
    End Enum

    ''' <summary>
    ''' Values are the seconds themselves; having no 0 member is why the getter defaults an unset
    ''' field to 5.
    ''' </summary>
    Public Enum WebConfigHostRetryInterval As Integer
        <Description("5 seconds")>
        WEB_CONFIG_HOST_RETRYINTERVAL_5 = 5
        <Description("10 seconds")>
        WEB_CONFIG_HOST_RETRYINTERVAL_10 = 10
        <Description("20 seconds")>
        WEB_CONFIG_HOST_RETRYINTERVAL_20 = 20
    End Enum

    ''' <summary>
    ''' Starts at 1, so an unset field of 0 matches neither member.
    ''' </summary>
    Public Enum WebConfigHostNetworkInterface As Integer
        <Description("NIC 1")>
        WEB_CONFIG_HOST_NETWORKINTERFACE_NIC1 = 1
        <Description("NIC 2")>
        WEB_CONFIG_HOST_NETWORKINTERFACE_NIC2 = 2
    End Enum


    ''' <summary>
    ''' Holds only the disabled and IP choices of WebConfigHostConnection, with the same values,
    ''' offered through HostConnectionTypeNetworkOnly.
    ''' </summary>
    Public Enum WebConfigHostConnectionNetworkOnly As Integer
        <Description("Disabled")>
        WEB_CONFIG_HOST_CONNECTION_DISABLED = 0 ' 0: Disable
        <Description("IP Server")>
        WEB_CONFIG_HOST_CONNECTION_IPSERVER = 1 ' 1: Continuous
        <Description("IP Client")>
        WEB_CONFIG_HOST_CONNECTION_IPCLIENT = 2 ' 2: TCP/IP Client
    End Enum

    ''' <summary>
    ''' Extends WebConfigHostConnection with RS-485 (5) and Serial Adapter (6). ToString selects on
    ''' this enum, so it is the one that reaches every command layout.
    ''' </summary>
    Public Enum WebConfigHostConnectionAllModes As Integer
        <Description("Disabled")>
        WEB_CONFIG_HOST_CONNECTION_DISABLED = 0 ' 0: Disable
        <Description("IP Server")>
        WEB_CONFIG_HOST_CONNECTION_IPSERVER = 1 ' 1: Continuous
        <Description("IP Client")>
        WEB_CONFIG_HOST_CONNECTION_IPCLIENT = 2 ' 2: TCP/IP Client
        <Description("Serial RS-232")>
        WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232 = 3 ' 3: Serial RS-232
        <Description("Serial Modem")>
        WEB_CONFIG_HOST_CONNECTION_SERIAL_MODEM = 4 ' 4: Serial Modem
        <Description("Serial RS-485")>
        WEB_CONFIG_HOST_CONNECTION_SERIAL_RS485 = 5 ' 5: Serial RS-485
        <Description("Serial Adapter")>
        WEB_CONFIG_HOST_CONNECTION_SERIAL_ADAPTER = 6 ' 6: Serial TCP
    End Enum

End Class
