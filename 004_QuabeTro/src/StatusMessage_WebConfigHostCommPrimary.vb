' Holds one controller's primary host-port settings as properties for a property grid, and turns
' them into a space-separated command string that starts with "903". DynamicDisabler gets one
' property's attributes at a time. It hides or locks that property based on the controller type
' and the chosen connection type, so the grid shows only the fields the selected mode uses.
' ToString reads the same properties and picks a field layout by connection mode. It calls
' IpAddresstoSignedInteger to pack dotted addresses into signed 32-bit numbers, reversing byte
' order for some controller types. Three connection-type properties with different enums share one
' backing field, so DynamicDisabler and ToString always see the same choice.
Imports ALBEDEX
Imports ZenreRix
Imports System.ComponentModel

<Serializable()> _
  <TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
Public Class StatusMessage_WebConfigHostCommPrimary
    Inherits StatusMessage
    ''' <summary>
    ''' The controller type decides which connection-type selector DynamicDisabler leaves visible,
    ''' and whether IpAddresstoSignedInteger may reverse address byte order.
    ''' </summary>
    Private _controllertype As cSPM.enumControllerType

#Region "Web Config Host Primary Comm Fields"

    ''' <summary>
    ''' Single store behind HostConnectionType, HostConnectionTypeAllModes and
    ''' HostConnectionTypeNetworkOnly. It can hold the all-modes values 0, 5 and 6, which have no
    ''' WebConfigHostConnection member.
    ''' </summary>
    Private _myHostConnectionType As WebConfigHostConnection
    Private _myDataSecurityNetwork As WebConfigHostDataSecurityNetwork
    Private _myDataSecuritySerial As WebConfigHostDataSecuritySerial
    Private _myHostBaudRate As WebConfigHostBaudRate
    Private _myHostFlowControl As WebConfigHostFlowControl
    Private _myHostRetryInterval As WebConfigHostRetryInterval
    Private _myHostNetworkInterface As WebConfigHostNetworkInterface
    Private _myHostAuthorizedIPAddress As WebConfigHostAuthorizedIPAddress
    Private _myHostConnectionMode As WebConfigHostConnectionMode
    ''' <summary>
    ''' Serial layouts send this value as is; IP layouts may first lower it by &amp;H80000 in
    ''' ToString.
    ''' </summary>
    Private _myCommAddress As Integer
    Private _myAuthorizedIPAddress1 As String
    Private _myAuthorizedIPAddress2 As String
    Private _myPort As Integer
    ''' <summary>
    ''' The HostName setter keeps this at most 256 characters long.
    ''' </summary>
    Private _myHostName As String
    Private _myHostIPAddress As String
    Private _UseIPv6Only As Boolean
    Private _myEnablePeerCertificate As Boolean

#End Region

#Region "Web Config Host Serial Properties"

    ''' <summary>
    ''' ReadOnly(True) only affects the grid; code can still assign the value through the setter.
    ''' </summary>
    <PropertyOrder(7)> _
    <[ReadOnly](True)> _
    <DisplayName("Controller Type"), _
     Description("The type of controller as assigned when this controller was added to the system."), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property ControllerType() As cSPM.enumControllerType
        Get
            Return _controllertype
        End Get
        Set(ByVal value As cSPM.enumControllerType)
            _controllertype = value
        End Set
    End Property

    ''' <summary>
    ''' Host Connection Type
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(0), _
     DisplayName("Connection Type"), _
     Description("Controller to Host Connection Type"), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property HostConnectionType() As WebConfigHostConnection
        Get
            Return _myHostConnectionType
        End Get
        Set(ByVal Value As WebConfigHostConnection)
            _myHostConnectionType = Value
        End Set
    End Property

    ''' <summary>
    ''' Host Connection Type
    ''' </summary>
    ''' <remarks>For All Modes controllers</remarks>
    <Category("Primary Host Port"), _
     PropertyOrder(0), _
     DisplayName("Connection Type"), _
     Description("Controller to Host Connection Type"), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property HostConnectionTypeAllModes() As WebConfigHostConnectionAllModes
        Get
            ' Reinterprets the shared field. Values 1 to 4 mean the same in both enums, so a value
            ' set through HostConnectionType reads back as the matching all-modes member.
            Return CType(_myHostConnectionType, WebConfigHostConnectionAllModes)
        End Get
        Set(ByVal Value As WebConfigHostConnectionAllModes)
            ' Stores all-modes values unchanged. After choosing Serial RS-485 (5),
            ' HostConnectionType returns 5, which matches no WebConfigHostConnection member and no
            ' case of the first connection-type pass in DynamicDisabler.
            _myHostConnectionType = Value
        End Set
    End Property

    ''' <summary>
    ''' Host Connection Type
    ''' </summary>
    ''' <remarks>For Network Only Models</remarks>
    <Category("Primary Host Port"), _
     PropertyOrder(0), _
     DisplayName("Connection Type"), _
     Description("Controller to Host Connection Type"), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property HostConnectionTypeNetworkOnly() As WebConfigHostConnectionNetworkOnly
        Get
            ' Only 1 and 2 are members here; if the field holds a serial or disabled value, the
            ' cast still returns that number.
            Return CType(_myHostConnectionType, WebConfigHostConnectionNetworkOnly)
        End Get
        Set(ByVal Value As WebConfigHostConnectionNetworkOnly)
            _myHostConnectionType = Value
        End Set
    End Property

    ''' <summary>
    ''' Host Conection Mode
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(11), _
     DisplayName("Connection Mode"), _
     Description("The connection mode for this controller."), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property ConnectionMode() As WebConfigHostConnectionMode
        Get

            Return _myHostConnectionMode
        End Get
        Set(ByVal Value As WebConfigHostConnectionMode)
            _myHostConnectionMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Data Security for Network
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(5), _
     DisplayName("Network Security"), _
     Description("Level of Network Security for this controller"), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property DataSecurityNetwork() As WebConfigHostDataSecurityNetwork
        Get
            Return _myDataSecurityNetwork
        End Get
        Set(ByVal Value As WebConfigHostDataSecurityNetwork)
            _myDataSecurityNetwork = Value
        End Set
    End Property

    ''' <summary>
    ''' Data Security for Serial
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(5), _
     DisplayName("Serial Security"), _
     Description("Level of Serial Security for this controller"), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property DataSecuritySerial() As WebConfigHostDataSecuritySerial
        Get
            Return _myDataSecuritySerial
        End Get
        Set(ByVal Value As WebConfigHostDataSecuritySerial)
            _myDataSecuritySerial = Value
        End Set
    End Property

    <Category("Primary Host Port"), _
     PropertyOrder(7), _
     DisplayName("Baud Rate"), _
     Description("Baud Rate for this controller"), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property HostBaudRate() As WebConfigHostBaudRate
        Get
            ' An enum field starts as 0 and no baud member is 0, so an unset field equals Nothing.
            ' The getter then stores 9600, so reading has a side effect and 9600 becomes the saved
            ' value.
            If _myHostBaudRate = Nothing Then
                _myHostBaudRate = WebConfigHostBaudRate.WEB_CONFIG_HOST_BAUDRATE_9600
            End If
            Return _myHostBaudRate
        End Get
        Set(ByVal Value As WebConfigHostBaudRate)
            _myHostBaudRate = Value
        End Set
    End Property

    ''' <summary>
    ''' Host Flow Control
    ''' </summary>
    ''' <remarks>Serial RS-232 Only</remarks>
    <Category("Primary Host Port"), _
     PropertyOrder(6), _
     DisplayName("Flow Control"), _
     Description("Flow Control for RS-232 Serial"), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property HostFlowControl() As WebConfigHostFlowControl
        Get
            Return _myHostFlowControl
        End Get
        Set(ByVal Value As WebConfigHostFlowControl)
            _myHostFlowControl = Value
        End Set
    End Property

    ''' <summary>
    ''' Host Retry Interval
    ''' </summary>
    ''' <remarks>All TCP Modes</remarks>
    <Category("Primary Host Port"), _
     PropertyOrder(10), _
     DisplayName("Host Retry"), _
     Description("Retry interval for this controller"), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property HostRetryInterval() As WebConfigHostRetryInterval
        Get
            ' Same defaulting as HostBaudRate: 0 is not a retry member, so an unset field becomes
            ' 5 seconds on first read.
            If _myHostRetryInterval = Nothing Then
                _myHostRetryInterval = WebConfigHostRetryInterval.WEB_CONFIG_HOST_RETRYINTERVAL_5
            End If
            Return _myHostRetryInterval
        End Get
        Set(ByVal Value As WebConfigHostRetryInterval)
            _myHostRetryInterval = Value
        End Set
    End Property

    ''' <summary>
    ''' Host Network Interface
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(1), _
     DisplayName("Network Interface"), _
    Description("Controller Network Interface port"), _
    PropertyAttributesProvider("DynamicDisabler"), _
    TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property HostNetworkInterface() As WebConfigHostNetworkInterface
        Get
            ' Unlike baud rate and retry interval there is no defaulting here. An unset field
            ' stays 0, which is neither NIC member, and ToString sends it as 0.
            Return _myHostNetworkInterface
        End Get
        Set(ByVal Value As WebConfigHostNetworkInterface)
            _myHostNetworkInterface = Value
        End Set
    End Property

    ''' <summary>
    ''' Host Authorized IP Address
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(7), _
     DisplayName("Authorized IP Address"), _
     Description("Enables Address restriction for communicating with this controller"), _
     PropertyAttributesProvider("DynamicDisabler"), _
     TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property HostAuthorizedIPAddress() As WebConfigHostAuthorizedIPAddress
        Get
            Return _myHostAuthorizedIPAddress
        End Get
        Set(ByVal Value As WebConfigHostAuthorizedIPAddress)
            _myHostAuthorizedIPAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' Host Comm Address
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(1), _
     DisplayName("Comm Address"), _
     Description("Communication Address"), _
     PropertyAttributesProvider("DynamicDisabler")> _
    Public Property CommAddress() As Integer
        Get
            Return _myCommAddress
        End Get
        Set(ByVal Value As Integer)
            _myCommAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' Host Name
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(7), _
     DisplayName("Host Name"), _
     Description("Host Name used for this controller"), _
     PropertyAttributesProvider("DynamicDisabler")> _
    Public Property HostName() As String
        Get
            Return _myHostName
        End Get
        Set(ByVal Value As String)
            ' Len counts Nothing as 0, so Nothing is stored unchanged. A longer value keeps only
            ' its first 256 characters; for example, 300 characters become 256.
            If Len(Value) > 256 Then
                _myHostName = Microsoft.VisualBasic.Left(Value, 256)
            Else
                _myHostName = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Host IPAddress
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(8), _
     DisplayName("Host IP Address"), _
     Description("Host IP Address used for this controller"), _
     PropertyAttributesProvider("DynamicDisabler")> _
    Public Property HostIPAddress() As String
        Get
            Return _myHostIPAddress
        End Get
        Set(ByVal Value As String)
            ' No format check happens here; a malformed address is only met when
            ' IpAddresstoSignedInteger converts it in ToString.
            _myHostIPAddress = Value
        End Set
    End Property

    ''' <summary>
    ''' Authorized IP1
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(8), _
     DisplayName("Authorized IP Address 1"), _
     Description("First IP Address for address restriction"), _
     PropertyAttributesProvider("DynamicDisabler")> _
    Public Property AuthorizedIPAddress1() As String
        Get
            Return _myAuthorizedIPAddress1
        End Get
        Set(ByVal Value As String)
            _myAuthorizedIPAddress1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Authorized IP2
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(9), _
     DisplayName("Authorized IP Address 2"), _
     Description("Second IP Address for address restriction"), _
     PropertyAttributesProvider("DynamicDisabler")> _
    Public Property AuthorizedIPAddress2() As String
        Get
            Return _myAuthorizedIPAddress2
        End Get
        Set(ByVal Value As String)
            _myAuthorizedIPAddress2 = Value
        End Set
    End Property


    ''' <summary>
    ''' Comm Port
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(2), _
     DisplayName("Port"), _
     Description("Port"), _
     PropertyAttributesProvider("DynamicDisabler")> _
    Public Property CommPort() As Integer
        Get
            Return _myPort
        End Get
        Set(ByVal Value As Integer)
            ' Only the upper bound is enforced. For example, 40000 becomes 32767, while a negative
            ' number passes through unchanged.
            If Value > &H7FFF Then
                Value = &H7FFF       ' SPM expects a value between 0 and 32,767
            End If
            _myPort = Value
        End Set
    End Property

    ''' <summary>
    ''' Use IPv6 Only
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(3), _
     DisplayName("Use IPv6 Only"), _
     Description("Use IPv6 Only"), _
     PropertyAttributesProvider("DynamicDisabler")> _
    Public Property UseIPv6Only() As Boolean
        Get
            Return _UseIPv6Only
        End Get
        Set(ByVal value As Boolean)
            _UseIPv6Only = value
        End Set
    End Property

    ''' <summary>
    ''' Enable Peer Certificate
    ''' </summary>
    <Category("Primary Host Port"), _
     PropertyOrder(4), _
     DisplayName("Enable Peer Certificate"), _
     Description("Require Peer Certificate for communications"), _
     PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EnablePeerCertificate() As Boolean
        Get
            Return _myEnablePeerCertificate
        End Get
        Set(ByVal Value As Boolean)
            _myEnablePeerCertificate = Value
        End Set
    End Property

    ''' <summary>
    ''' Every property names this method in PropertyAttributesProvider, so it receives one
    ''' property's attributes at a time and keys all decisions on attbr.Name. It works in three
    ''' passes. First the controller type picks which connection-type selectors stay visible. Then
    ''' the shared connection value is read once as HostConnectionType and once as
    ''' HostConnectionTypeAllModes. A later pass can overwrite an earlier one. Most branches only
    ''' set IsBrowsable to False, so a property that no branch touches keeps the state it arrived
    ''' with.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)

        Select Case attbr.Name
            Case "HostConnectionType"
                ' Controller types in this list lose the plain four-value selector, and no later
                ' branch sets it back to True.
                If ControllerType = cSPM.enumControllerType.Model805 _
                    Or ControllerType = cSPM.enumControllerType.Model800Network _
                    Or ControllerType = cSPM.enumControllerType.Model800Combo _
                    Or ControllerType = cSPM.enumControllerType.Model888 _
                    Or ControllerType = cSPM.enumControllerType.Model869Network _
                    Or ControllerType = cSPM.enumControllerType.Model887 _
                    Or ControllerType = cSPM.enumControllerType.Model869Serial _
                    Or ControllerType = cSPM.enumControllerType.Model887Network _
                    Or ControllerType = cSPM.enumControllerType.Model889 Then
                    attbr.IsBrowsable = False
                End If

            Case "HostConnectionTypeNetworkOnly"
                ' For example, Model806 keeps the plain selector as it arrived but loses the
                ' network-only and all-modes selectors. Model800Network loses the plain selector
                ' and keeps the network-only one.
                If ControllerType = cSPM.enumControllerType.Model805 _
                    Or ControllerType = cSPM.enumControllerType.Model806 _
                    Or ControllerType = cSPM.enumControllerType.Model814 Then
                    attbr.IsBrowsable = False
                End If

            Case "HostConnectionTypeAllModes"
                ' Model805 is also in both lists above, so it ends with only the all-modes
                ' selector. That is the only selector offering Disabled, RS-485 and Serial
                ' Adapter.
                If ControllerType = cSPM.enumControllerType.Model805 Then
                    attbr.IsBrowsable = True
                Else
                    attbr.IsBrowsable = False
                End If

        End Select

        ' change the displayed property based on connection type

        Select Case HostConnectionType
            ' This pass only matches values 1 to 4; for 0, 5 and 6 nothing here applies, and only
            ' the all-modes pass below decides.
            Case WebConfigHostConnection.WEB_CONFIG_HOST_CONNECTION_IPCLIENT

                ' choose connection type 2 then disable Data security serial, Baud Rate and flow control

                Select Case attbr.Name
                    ' Client mode hides the address-restriction fields and the serial fields; none
                    ' of them appears in the client command that ToString builds.
                    Case "HostAuthorizedIPAddress", "AuthorizedIPAddress1", "AuthorizedIPAddress2"
                        attbr.IsBrowsable = False

                    Case "HostBaudRate", "HostFlowControl", "DataSecuritySerial"
                        attbr.IsBrowsable = False

                    Case "HostNetworkInterface"
                        ' The interface stays visible but locked. The all-modes pass has no
                        ' HostNetworkInterface case, so this lock survives it.
                        attbr.IsReadOnly = True

                End Select

            Case WebConfigHostConnection.WEB_CONFIG_HOST_CONNECTION_IPSERVER
                ' choose connection type 1 then disable, 

                Select Case attbr.Name

                    ' Server mode hides host IP, retry, host name and connection mode, which only
                    ' the client command carries.
                    Case "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False

                    Case "HostBaudRate", "HostFlowControl", "DataSecuritySerial"
                        attbr.IsBrowsable = False

                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2"
                        ' The two address fields show only while address restriction is enabled,
                        ' so changing HostAuthorizedIPAddress changes their visibility on the next
                        ' call.
                        If HostAuthorizedIPAddress <> WebConfigHostAuthorizedIPAddress.WEB_CONFIG_HOST_AUTHORIZEDIPADDRESS_DISABLE Then
                            attbr.IsBrowsable = True
                        Else
                            attbr.IsBrowsable = False
                        End If


                    Case "HostNetworkInterface"
                        attbr.IsReadOnly = True

                End Select

            Case WebConfigHostConnection.WEB_CONFIG_HOST_CONNECTION_SERIAL_MODEM
                ' choose connection type 4 then disable
                Select Case attbr.Name
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress", "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False

                    ' The modem mode keeps HostBaudRate and DataSecuritySerial visible, and hides
                    ' every network field and flow control.
                    Case "HostFlowControl", "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False

                End Select

            Case WebConfigHostConnection.WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232

                Select Case attbr.Name

                    ' disable for serial rs-232
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress", "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False

                    ' Unlike the modem case, HostFlowControl stays visible here; RS-232 is the
                    ' only serial layout in ToString that sends flow control.
                    Case "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False
                End Select

        End Select

        ' Runs for every connection value, including 1 to 4 already handled above, so for those
        ' values both passes act on the same property and the later assignment wins.
        Select Case HostConnectionTypeAllModes
            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_DISABLED
                Select Case attbr.Name
                    ' In Disabled mode every property except the three selectors is hidden; the
                    ' selectors keep the visibility set by the controller-type pass.
                    Case "HostConnectionType", "HostConnectionTypeNetworkOnly", "HostConnectionTypeAllModes"
                        ' do nothing
                    Case Else
                        attbr.IsBrowsable = False
                End Select

            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_IPCLIENT

                ' choose connection type 2 then disable Data security serial, Baud Rate and flow control

                Select Case attbr.Name
                    Case "HostAuthorizedIPAddress", "AuthorizedIPAddress1", "AuthorizedIPAddress2"
                        attbr.IsBrowsable = False

                    Case "HostBaudRate", "HostFlowControl", "DataSecuritySerial"
                        attbr.IsBrowsable = False
                    ' Explicitly shown again, which undoes any False it arrived with; the client
                    ' command sends this security level.
                    Case "DataSecurityNetwork"

                        attbr.IsBrowsable = True


                End Select

            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_IPSERVER
                ' choose connection type 1 then disable, 

                Select Case attbr.Name

                    Case "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False

                    Case "HostBaudRate", "HostFlowControl", "DataSecuritySerial"
                        attbr.IsBrowsable = False

                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2"
                        If HostAuthorizedIPAddress <> WebConfigHostAuthorizedIPAddress.WEB_CONFIG_HOST_AUTHORIZEDIPADDRESS_DISABLE Then
                            attbr.IsBrowsable = True
                        Else
                            attbr.IsBrowsable = False
                        End If

                    ' Shown again for the same reason as in client mode, since the server command
                    ' also sends the network security level.
                    Case "DataSecurityNetwork"
                        attbr.IsBrowsable = True

                End Select


            ' Serial Adapter (6) and RS-485 (5) exist only in the all-modes enum, so these
            ' branches are their only visibility rules; both hide the same set as the modem case.
            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_ADAPTER
                ' choose connection type 6 then disable

                Select Case attbr.Name

                    ' disable for serial adapter
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress", "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"

                        attbr.IsBrowsable = False
                    Case "HostFlowControl", "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False

                End Select


            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_MODEM
                ' choose connection type 4 then disable

                Select Case attbr.Name

                    ' disable for serial modem
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress", "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False

                    Case "HostFlowControl", "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False

                End Select

            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232

                Select Case attbr.Name

                    ' disable for serial rs-232
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress", "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False

                    Case "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False
                End Select

            Case WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_RS485

                Select Case attbr.Name

                    ' disable for serial rs-485
                    Case "AuthorizedIPAddress1", "AuthorizedIPAddress2", "HostAuthorizedIPAddress", "HostIPAddress", "HostRetryInterval", "HostName", "ConnectionMode"
                        attbr.IsBrowsable = False

                    Case "HostFlowControl", "UseIPv6Only", "CommPort", "DataSecurityNetwork", "HostNetworkInterface", "EnablePeerCertificate"
                        attbr.IsBrowsable = False
                End Select

        End Select

    End Sub
    ''' <summary>
    ''' Builds the command for the primary host port: "903", SPMNumber, then fields whose order and
    ''' count depend on the connection mode, all joined by single spaces. Enum values are
    ''' concatenated as their numbers; for example, 19,200 baud is written as 19200. Disabled, or
    ''' any value outside the all-modes members, matches no case and returns an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim strHostName As String = ""
        Dim strFullCommand As String = ""
        ' Working copies let the IPv6 and peer-certificate adjustments leave the stored properties
        ' untouched. The serial cases read CommAddress directly and never see the adjustment.
        Dim intCommAddress As Integer = CommAddress
        Dim intDataSecurityNetwork As Integer = DataSecurityNetwork

        ' Strip null characters from Host Name.
        Try
            ' A Nothing HostName makes this loop throw; the Catch leaves strHostName empty.
            For Each c As Char In HostName
                ' Each character other than Chr(0) is appended, so a name of "AB" followed by two
                ' null characters becomes "AB".
                If CStr(c) = Chr(0) Then
                    ' Do nothing.
                Else
                    strHostName = strHostName & c.ToString
                End If
            Next
        Catch exc As Exception
        End Try

        Select Case HostConnectionTypeAllModes
            Case StatusMessage_WebConfigHostCommPrimary.WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_IPCLIENT
                Dim signedHostIPAddress As String
                Select Case ControllerType
                    ' Only these three types ask for reversed byte order here. The Model887 group,
                    ' which IpAddresstoSignedInteger could also reverse, gets the default order
                    ' from this call.
                    Case cSPM.enumControllerType.Model800Combo, cSPM.enumControllerType.Model888, cSPM.enumControllerType.Model869Network
                        signedHostIPAddress = IpAddresstoSignedInteger(HostIPAddress, True)
                    Case Else
                        signedHostIPAddress = IpAddresstoSignedInteger(HostIPAddress)
                End Select
                ' Subtracts 524288 (&H80000) when IPv6-only is set; for example, comm address 5 is
                ' sent as -524283.
                If UseIPv6Only Then intCommAddress -= &H80000
                Select Case DataSecurityNetwork
                    ' The peer certificate adds 16 only at the TLS levels, so TLS Required (3) is
                    ' sent as 19 and TLS If Available (4) as 20; None and AES ignore the flag.
                    Case StatusMessage_WebConfigHostCommPrimary.WebConfigHostDataSecurityNetwork.WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSAVAILABLE, StatusMessage_WebConfigHostCommPrimary.WebConfigHostDataSecurityNetwork.WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSREQUIRED
                        If EnablePeerCertificate Then intDataSecurityNetwork += 16
                End Select
                ' In VB, Nothing equals "", so an unset or empty name sends the converted IP plus
                ' a literal pair of double quotes in the name slot. For example, CommAddress 5,
                ' TLS Required with a peer certificate, port 3001, 5 s retry, Continuous and NIC 1
                ' give 903 S 5 19 2 <ip> 3001 5 0 "" 1.
                If HostName = "" Then
                    strFullCommand = "903" & " " & SPMNumber & " " & intCommAddress & " " & intDataSecurityNetwork & " 2 " & signedHostIPAddress & " " & CommPort & " " & HostRetryInterval & " " & ConnectionMode & " """" " & HostNetworkInterface
                Else
                    ' With a name set, the IP slot is sent as 0 and the name slot carries the
                    ' null-stripped name.
                    strFullCommand = "903" & " " & SPMNumber & " " & intCommAddress & " " & intDataSecurityNetwork & " 2 " & "0" & " " & CommPort & " " & HostRetryInterval & " " & ConnectionMode & " " & strHostName & " " & HostNetworkInterface
                End If
            Case StatusMessage_WebConfigHostCommPrimary.WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_IPSERVER
                Dim signAuthorizedIP1 As String
                Dim signAuthorizedIP2 As String
                ' Disabled restriction sends 0 for both addresses. ENABLE converts each address,
                ' reversed for the same three controller types as in client mode.
                Select Case HostAuthorizedIPAddress
                    Case StatusMessage_WebConfigHostCommPrimary.WebConfigHostAuthorizedIPAddress.WEB_CONFIG_HOST_AUTHORIZEDIPADDRESS_DISABLE
                        signAuthorizedIP1 = "0"
                        signAuthorizedIP2 = "0"
                    Case StatusMessage_WebConfigHostCommPrimary.WebConfigHostAuthorizedIPAddress.WEB_CONFIG_HOST_AUTHORIZEDIPADDRESS_ENABLE
                        Select Case ControllerType
                            Case cSPM.enumControllerType.Model800Combo, cSPM.enumControllerType.Model888, cSPM.enumControllerType.Model869Network
                                signAuthorizedIP1 = IpAddresstoSignedInteger(AuthorizedIPAddress1, True)
                                signAuthorizedIP2 = IpAddresstoSignedInteger(AuthorizedIPAddress2, True)
                            Case Else
                                signAuthorizedIP1 = IpAddresstoSignedInteger(AuthorizedIPAddress1)
                                signAuthorizedIP2 = IpAddresstoSignedInteger(AuthorizedIPAddress2)
                        End Select
                End Select
                If UseIPv6Only Then intCommAddress -= &H80000
                Select Case DataSecurityNetwork
                    Case StatusMessage_WebConfigHostCommPrimary.WebConfigHostDataSecurityNetwork.WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSAVAILABLE, StatusMessage_WebConfigHostCommPrimary.WebConfigHostDataSecurityNetwork.WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSREQUIRED
                        If EnablePeerCertificate Then intDataSecurityNetwork += 16
                End Select
                ' Server layout: address, security, mode digit 1, both addresses, port, then the
                ' restriction flag (0 or 1) and the interface. It has no host name, retry or
                ' connection mode.
                strFullCommand = "903" & " " & SPMNumber & " " & intCommAddress & " " & intDataSecurityNetwork & " 1 " & signAuthorizedIP1 & " " & signAuthorizedIP2 & " " & CommPort & " " & HostAuthorizedIPAddress & " " & HostNetworkInterface
            Case StatusMessage_WebConfigHostCommPrimary.WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_ADAPTER
                ' Serial layouts send the stored CommAddress and DataSecuritySerial (0 or 2) with
                ' a mode digit equal to the all-modes value: 6 adapter, 4 modem, 3 RS-232, 5
                ' RS-485.
                strFullCommand = "903" & " " & SPMNumber & " " & CommAddress & " " & DataSecuritySerial & " 6 " & HostBaudRate
            Case StatusMessage_WebConfigHostCommPrimary.WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_MODEM
                strFullCommand = "903" & " " & SPMNumber & " " & CommAddress & " " & DataSecuritySerial & " 4 " & HostBaudRate
            Case StatusMessage_WebConfigHostCommPrimary.WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232
                ' Only RS-232 appends flow control, 0 for off or 1 for CTS/RTS.
                strFullCommand = "903" & " " & SPMNumber & " " & CommAddress & " " & DataSecuritySerial & " 3 " & HostBaudRate & " " & HostFlowControl
            Case StatusMessage_WebConfigHostCommPrimary.WebConfigHostConnectionAllModes.WEB_CONFIG_HOST_CONNECTION_SERIAL_RS485
                strFullCommand = "903" & " " & SPMNumber & " " & CommAddress & " " & DataSecuritySerial & " 5 " & HostBaudRate
        End Select
        Return strFullCommand
    End Function

    ''' <summary>
    ''' Packs four dotted decimal parts into one 32-bit value, with the first part in the top byte
    ''' by default, then reads the bits back as a signed Integer. A first part of 128 or more
    ''' therefore gives a negative result. For example, parts 1, 2, 3, 4 give 16909060, and reversed
    ''' they give 67305985. Parts 200, 0, 0, 1 give 3355443201 unsigned, returned as -939524095.
    ''' </summary>
    Private Function IpAddresstoSignedInteger(ByVal p_strIP As String, Optional ByVal bReverseIt As Boolean = False) As Integer
        Dim unsignedinteger As UInteger
        Dim signedinteger As Integer
        ' The part count is not checked, so fewer than four parts fail when indexed inside the
        ' Try.
        Dim arrStringArray() As String = Split(p_strIP, ".")
        Try
            Select Case ControllerType
                Case cSPM.enumControllerType.Model800Combo, cSPM.enumControllerType.Model888, cSPM.enumControllerType.Model869Network
                    ' Reversed order puts the fourth part in the top byte; only this group and the
                    ' next honour bReverseIt.
                    If bReverseIt Then
                        GalribexLog.Info("StatusMessage_WebConfigHostCommPrimary: IpAddresstoSignedInteger..Next IP Address is reversed.")
                        unsignedinteger = (CLng(arrStringArray(3)) << 24) + (CLng(arrStringArray(2)) << 16) + (CLng(arrStringArray(1)) << 8) + (CLng(arrStringArray(0)))
                    Else
                        unsignedinteger = (CLng(arrStringArray(0)) << 24) + (CLng(arrStringArray(1)) << 16) + (CLng(arrStringArray(2)) << 8) + (CLng(arrStringArray(3)))
                    End If

                ' Same two orders as the group above; in ToString these types always get the
                ' default order.
                Case cSPM.enumControllerType.Model887, cSPM.enumControllerType.Model869Serial, cSPM.enumControllerType.Model887Network, cSPM.enumControllerType.Model889
                    If bReverseIt Then
                        GalribexLog.Info("StatusMessage_WebConfigHostCommPrimary: IpAddresstoSignedInteger..Next IP Address is reversed.")
                        unsignedinteger = (CLng(arrStringArray(3)) << 24) + (CLng(arrStringArray(2)) << 16) + (CLng(arrStringArray(1)) << 8) + (CLng(arrStringArray(0)))
                    Else
                        unsignedinteger = (CLng(arrStringArray(0)) << 24) + (CLng(arrStringArray(1)) << 16) + (CLng(arrStringArray(2)) << 8) + (CLng(arrStringArray(3)))
                    End If

                ' Every other controller type uses the default order, even when bReverseIt is
                ' True.
                Case Else
                    unsignedinteger = (CLng(arrStringArray(0)) << 24) + (CLng(arrStringArray(1)) << 16) + (CLng(arrStringArray(2)) << 8) + (CLng(arrStringArray(3)))

            End Select
            ' GetBytes and ToInt32 use the same byte order, so the round trip keeps all 32 bits
            ' and only changes how the top bit is read.
            signedinteger = BitConverter.ToInt32(BitConverter.GetBytes(unsignedinteger), 0)
        Catch ex As Exception
            ' Non-numeric parts, too few parts, or a sum too large for a UInteger end up here. The
            ' function then returns 0 because signedinteger was never assigned.
            GalribexLog.Error("StatusMessage_WebConfigHostCommPrimary.IpAddresstoSignedInteger:" & ex.ToString)
        End Try
        ' The log line after this runs on every call, including after a failure, and so records 0
        ' for a failed conversion.
        IpAddresstoSignedInteger = signedinteger
        GalribexLog.Info("StatusMessage_WebConfigHostCommPrimary.IpAddresstoSignedInteger: Convert " & p_strIP & " to " & signedinteger)
        Return IpAddresstoSignedInteger
    End Function
#End Region

#Region "Web Config Host Enums"

    ''' <summary>
    ''' ToString sends this as the restriction flag; 0 also makes both authorized addresses go out
    ''' as 0.
    ''' </summary>
    Public Enum WebConfigHostAuthorizedIPAddress As Integer
        <Description("Allow All")> _
        WEB_CONFIG_HOST_AUTHORIZEDIPADDRESS_DISABLE = 0
        <Description("Require Authorized IP Address")> _
        WEB_CONFIG_HOST_AUTHORIZEDIPADDRESS_ENABLE = 1
    End Enum

    ''' <summary>
    ''' Each member equals its bps rate, so ToString sends the rate itself. No member is 0, which
    ''' lets HostBaudRate treat 0 as unset.
    ''' </summary>
    Public Enum WebConfigHostBaudRate As Integer
        <Description("9600 bps")> _
        WEB_CONFIG_HOST_BAUDRATE_9600 = 9600
        <Description("19,200 bps")> _
        WEB_CONFIG_HOST_BAUDRATE_19200 = 19200
        <Description("38,400 bps")> _
        WEB_CONFIG_HOST_BAUDRATE_38400 = 38400
        <Description("57,600 bps")> _
        WEB_CONFIG_HOST_BAUDRATE_57600 = 57600
        <Description("115,200 bps")> _
        WEB_CONFIG_HOST_BAUDRATE_115200 = 115200
    End Enum

    ''' <summary>
    ''' Numbers 1 to 4 match the same-named members of WebConfigHostConnectionAllModes, which lets
    ''' the connection-type properties share one field.
    ''' </summary>
    Public Enum WebConfigHostConnection As Integer
        <Description("IP Server")> _
        WEB_CONFIG_HOST_CONNECTION_IPSERVER = 1
        <Description("IP Client")> _
        WEB_CONFIG_HOST_CONNECTION_IPCLIENT = 2
        <Description("Serial RS-232")> _
        WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232 = 3
        <Description("Serial Modem")> _
        WEB_CONFIG_HOST_CONNECTION_SERIAL_MODEM = 4
    End Enum

    ''' <summary>
    ''' Each value doubles as the mode digit in the command string, except Disabled, which produces
    ''' no command.
    ''' </summary>
    Public Enum WebConfigHostConnectionAllModes As Integer
        <Description("Disabled")> _
        WEB_CONFIG_HOST_CONNECTION_DISABLED = 0
        <Description("IP Server")> _
        WEB_CONFIG_HOST_CONNECTION_IPSERVER = 1
        <Description("IP Client")> _
        WEB_CONFIG_HOST_CONNECTION_IPCLIENT = 2
        <Description("Serial RS-232")> _
        WEB_CONFIG_HOST_CONNECTION_SERIAL_RS232 = 3
        <Description("Serial Modem")> _
        WEB_CONFIG_HOST_CONNECTION_SERIAL_MODEM = 4
        <Description("Serial RS-485")> _
        WEB_CONFIG_HOST_CONNECTION_SERIAL_RS485 = 5
        <Description("Serial Adapter")> _
        WEB_CONFIG_HOST_CONNECTION_SERIAL_ADAPTER = 6
    End Enum

    ''' <summary>
    ''' Sent as 0 or 1 in the IP client command only.
    ''' </summary>
    Public Enum WebConfigHostConnectionMode As Integer
        <Description("Continuous")> _
        WEB_CONFIG_HOST_CONNECTIONMODE_CONTINUOUS = 0
        <Description("On-Demand")> _
        WEB_CONFIG_HOST_CONNECTIONMODE_ONDEMAND = 1
    End Enum

    ''' <summary>
    ''' Holds only the all-modes values 1 and 2.
    ''' </summary>
    Public Enum WebConfigHostConnectionNetworkOnly As Integer
        <Description("IP Server")> _
        WEB_CONFIG_HOST_CONNECTION_IPSERVER = 1
        <Description("IP Client")> _
        WEB_CONFIG_HOST_CONNECTION_IPCLIENT = 2
    End Enum

    ''' <summary>
    ''' No member is 1; ToString adds 16 to 3 and 4 when a peer certificate is enabled, giving 19 or
    ''' 20.
    ''' </summary>
    Public Enum WebConfigHostDataSecurityNetwork As Integer
        <Description("None")> _
        WEB_CONFIG_HOST_DATASECURITYNETWORK_NONE = 0
        <Description("AES with Password")> _
        WEB_CONFIG_HOST_DATASECURITYNETWORK_AESPASSWORD = 2
        <Description("TLS Required")> _
        WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSREQUIRED = 3
        <Description("TLS If Available")> _
        WEB_CONFIG_HOST_DATASECURITYNETWORK_TLSAVAILABLE = 4
    End Enum

    ''' <summary>
    ''' Sent as the security field in every serial layout.
    ''' </summary>
    Public Enum WebConfigHostDataSecuritySerial As Integer
        <Description("None")> _
        WEB_CONFIG_HOST_DATASECURITYSERIAL_NONE = 0
        <Description("AES with Password")> _
        WEB_CONFIG_HOST_DATASECURITYSERIAL_AESPASSWORD = 2
    End Enum

    ''' <summary>
    ''' Sent only in the RS-232 layout.
    ''' </summary>
    Public Enum WebConfigHostFlowControl As Integer
        <Description("Off")> _
        WEB_CONFIG_HOST_FLOWCONTROL_OFF = 0
        <Description("CTS/RTS Handshake")> _
        WEB_CONFIG_HOST_FLOWCONTROL_HANDSHAKE = 1
    End Enum

    ''' <summary>
    ''' No member is 0, and HostNetworkInterface has no default, so an unset value is sent as 0.
    ''' </summary>
    Public Enum WebConfigHostNetworkInterface As Integer
        <Description("NIC 1")> _
        WEB_CONFIG_HOST_NETWORKINTERFACE_NIC1 = 1
        <Description("NIC 2")> _
        WEB_CONFIG_HOST_NETWORKINTERFACE_NIC2 = 2
    End Enum

    ''' <summary>
    ''' Each member equals its seconds. No member is 0, so HostRetryInterval treats 0 as unset and
    ''' defaults to 5.
    ''' </summary>
    Public Enum WebConfigHostRetryInterval As Integer
        <Description("5 seconds")> _
        WEB_CONFIG_HOST_RETRYINTERVAL_5 = 5
        <Description("10 seconds")> _
        WEB_CONFIG_HOST_RETRYINTERVAL_10 = 10
        <Description("20 seconds")> _
        WEB_CONFIG_HOST_RETRYINTERVAL_20 = 20
    End Enum

#End Region

End Class
