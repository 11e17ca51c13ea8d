#Region " ChannelBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sChannel

    Public ChannelID As String
    Public GatewayID As String
    Public Enabled As Boolean
    Public Description As String
    ''' <summary>
    ''' Bracketed because Type is a reserved word in Visual Basic.
    ''' </summary>
    Public [Type] As Integer
    ''' <summary>
    ''' These are Integers; nothing here limits them to the port range 0 to 65535.
    ''' </summary>
    Public Port_Local As Integer
    Public Port_Remote As Integer
    Public BaudRate As Integer
    Public Timeout_Offline As Integer
    Public Timeout_Network As Integer
    Public ModemName As String
    Public RTSMode As Integer
    Public ChannelNumber As Integer
    Public GatewayType As Integer 'Do not persist this. We need it sometimes when both parent and child are present
    Public TLSRequired As Boolean
    Public TLSCertificateVerification As Boolean

End Structure
#End Region
