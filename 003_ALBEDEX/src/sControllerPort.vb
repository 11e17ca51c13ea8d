' Holds one controller port as a serializable value type: the owning SPMID, a description, and
' Integer settings for controller type, port, baud rate, reply time, protocol and dialect, none
' validated here.
#Region " ControllerPortBase Class Definition "

Imports System
<Serializable()> _
Public Structure sControllerPort 'From MsCardholder ClassDef

#Region " ControllerPort Class Defauult Values "

    Public ControllerPortID As String
    Public SPMID As String
    Public ControllerType As Integer
    Public Description As String
    Public MSP1Number As Integer
    Public PortType As Integer
    Public PortNumber As Integer
    Public BaudRate As Integer
    Public ReplyTime As Integer
    Public Protocol As Integer
    Public Dialect As Integer

#End Region

End Structure
#End Region ' ControllerPortBase Class Definition
