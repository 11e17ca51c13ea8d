' Holds a controller's time server settings: the DisableTimeServer flag, which server, its name or
' address, the port and the sync interval. ToString renders them as a 909 status line. Picking one
' of the two preset servers through TimeServer fills in TimeServerName and Port, while the
' user-specified choices leave both to the user. DynamicDisabler, named by
' PropertyAttributesProvider on each row, makes rows read-only or hidden based on
' DisableTimeServer, TimeServer and ControllerType. ToString reads DisableTimeServer and
' TimeServer to choose what it sends.
Imports System.ComponentModel
Imports ALBEDEX
Imports ZenreRix

<Serializable()>
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))>
Public Class StatusMessage_WebConfigTimeServer
    Inherits StatusMessage


#Region "Properties"
    ''' <summary>
    ''' The grid labels this Enable TimeServer. ToString sends the short form with a 1 when it is
    ''' False and the full settings when it is True, and DynamicDisabler unlocks the other rows only
    ''' when it is True.
    ''' </summary>
    Dim _disabled As Boolean

    ''' <summary>
    ''' The numeric value, 0 to 3, is the server code that ToString sends, and only 2 and 3 get a
    ''' fixed name and port in the TimeServer setter.
    ''' </summary>
    Enum WebConfigTimeServer
        <Description("User Specified Name")> TIME_SERVER_USER_SPECIFIED_NAME = 0
        <Description("User Specified IP")> TIME_SERVER_USER_SPECIFIED_IP = 1
        <Description("pool.ntp.org")> TIME_SERVER_POOL_NTP_ORG = 2
        <Description("time.nist.gov")> TIME_SERVER_TIME_NIST_GOV = 3

    End Enum

    ''' <summary>
    ''' Values are minutes, for example 360 for Every 6 Hours, and ToString sends that number.
    ''' </summary>
    Enum WebConfigTimeInterval
        <Description("Hourly")> TIME_SERVER_INTERVAL_60 = 60
        <Description("Every 3 Hours")> TIME_SERVER_INTERVAL_180 = 180
        <Description("Every 6 Hours")> TIME_SERVER_INTERVAL_360 = 360
        <Description("Every 12 Hours")> TIME_SERVER_INTERVAL_720 = 720
        <Description("Daily")> TIME_SERVER_INTERVAL_1440 = 1440
    End Enum


    <PropertyOrder(1), Category("General"), DisplayName("Enable TimeServer"), Description("Enables the time server for this controller."),
    PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(ALBEDEXBoolAttribute))>
    Public Property DisableTimeServer() As Boolean
        Get
            Return _disabled
        End Get
        Set(value As Boolean)
            _disabled = value
        End Set
    End Property

    Dim _index As WebConfigTimeServer

    <PropertyOrder(2), Category("General"), DisplayName("Time Server"), Description("Configures the Time Server for this controller."), PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property TimeServer As WebConfigTimeServer
        Get
            Return _index
        End Get
        Set(index As WebConfigTimeServer)
            ' Switching to a user-specified choice clears nothing, so a name and port 123 left by
            ' an earlier preset remain until edited.
            _index = index
            Select Case index

                Case WebConfigTimeServer.TIME_SERVER_POOL_NTP_ORG
                    TimeServerName = "pool.ntp.org"
                    Port = 123
                Case WebConfigTimeServer.TIME_SERVER_TIME_NIST_GOV
                    TimeServerName = "time.nist.gov"
                    Port = 123

            End Select
            Return
        End Set
    End Property


    Dim _TmServer As String
    <PropertyOrder(3), Category("General"), DisplayName("Server Name"), Description("Enter the name of the Time Server for this controller."), PropertyAttributesProvider("DynamicDisabler")>
    Public Property TimeServerName As String
        Get
            Return _TmServer
        End Get

        Set(value As String)
            ' A value longer than 65 characters keeps its first 65, and since Len of Nothing is 0,
            ' Nothing is stored as is.
            Try
                If Len(value) > 65 Then
                    _TmServer = Left(value, 65)
                Else
                    _TmServer = value
                End If
            Catch ex As Exception

            End Try

        End Set
    End Property

    Dim _port As Integer
    <PropertyOrder(4), Category("General"), DisplayName("Port"), Description("Enter the port of the Time Server for this controller."), PropertyAttributesProvider("DynamicDisabler")>
    Public Property Port As Integer
        Get
            Return _port
        End Get
        Set(value As Integer)
            ' There is no range check here, and ToString replaces a port of 0 with 123.
            _port = value
        End Set
    End Property

    Dim _interval As WebConfigTimeInterval
    <PropertyOrder(5), Category("General"), DisplayName("Interval"), Description("Enter the Interval of the Time Server for this controller."), PropertyAttributesProvider("DynamicDisabler")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property Interval As WebConfigTimeInterval
        Get
            Return _interval
        End Get
        Set(value As WebConfigTimeInterval)
            _interval = value
        End Set
    End Property

    Dim _controllertype As cSPM.enumControllerType
    <PropertyOrder(7), [ReadOnly](True), DisplayName("Controller Type"), PropertyAttributesProvider("DynamicDisabler"), Description("The type of controller as assigned when this controller was added to the system.")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property ControllerType() As cSPM.enumControllerType
        Get
            Return _controllertype
        End Get
        Set(value As cSPM.enumControllerType)
            _controllertype = value
        End Set
    End Property

    Sub DynamicDisabler(attbr As PropertyAttributes)
        ' Every property except DisableTimeServer itself and ControllerType is read-only
        ' while DisableTimeServer is False. The cases below can override this per property.
        If attbr.Name <> "DisableTimeServer" AndAlso attbr.Name <> "ControllerType" Then
            attbr.IsReadOnly = Not DisableTimeServer
        End If
        Select Case attbr.Name
            ' Preset servers are always read-only because the TimeServer setter supplies their
            ' name. For the user choices the label switches between name and IP address, and
            ' editing again follows DisableTimeServer.
            Case "TimeServerName"
                Select Case TimeServer
                    Case WebConfigTimeServer.TIME_SERVER_POOL_NTP_ORG, WebConfigTimeServer.TIME_SERVER_TIME_NIST_GOV
                        attbr.DisplayName = "Server Name"
                        attbr.IsReadOnly = True
                    Case WebConfigTimeServer.TIME_SERVER_USER_SPECIFIED_NAME
                        attbr.DisplayName = "Server Name"
                        attbr.IsReadOnly = Not DisableTimeServer
                    Case WebConfigTimeServer.TIME_SERVER_USER_SPECIFIED_IP
                        attbr.DisplayName = "Server IP Address"
                        attbr.IsReadOnly = Not DisableTimeServer
                End Select

            Case "Port"
                Select Case ControllerType
                    ' WEBS and WEBS_LX controllers hide Port entirely, and other types lock it for
                    ' the presets, whose port the setter fixed at 123.
                    Case cSPM.enumControllerType.SPM_TYPE_WEBS, cSPM.enumControllerType.SPM_TYPE_WEBS_LX
                        attbr.IsBrowsable = False
                    Case Else
                        Select Case TimeServer
                            Case WebConfigTimeServer.TIME_SERVER_TIME_NIST_GOV, WebConfigTimeServer.TIME_SERVER_POOL_NTP_ORG
                                attbr.IsReadOnly = True
                            Case Else
                                attbr.IsReadOnly = Not DisableTimeServer
                        End Select
                End Select

            Case "Interval"
                Select Case ControllerType
                    ' Interval is hidden only for the two WEBS types, and for all other types the
                    ' read-only rule at the top of the method applies.
                    Case cSPM.enumControllerType.SPM_TYPE_WEBS, cSPM.enumControllerType.SPM_TYPE_WEBS_LX
                        attbr.IsBrowsable = False
                End Select
        End Select
    End Sub

#End Region

    Public Overrides Function ToString() As String
        Dim enabletimeserver As Integer = 0
        Dim serverName As String = ""
        Dim quotedtimeservername As String = ""
        Dim thePort As Integer = 123
        Dim theStatusMessage As String = ""
        If Me.DisableTimeServer = False Then enabletimeserver = 1

        Select Case TimeServer
            Case WebConfigTimeServer.TIME_SERVER_USER_SPECIFIED_NAME, WebConfigTimeServer.TIME_SERVER_USER_SPECIFIED_IP
                Try
                    ' Copies the name without any Chr(0) characters; if TimeServerName is Nothing,
                    ' the For Each throws and the catch leaves serverName empty.
                    For Each ch As Char In Me.TimeServerName
                        If ch <> Chr(0) Then serverName = serverName & ch.ToString()
                    Next
                Catch ex As Exception

                End Try
            Case WebConfigTimeServer.TIME_SERVER_POOL_NTP_ORG, WebConfigTimeServer.TIME_SERVER_TIME_NIST_GOV
                ' Preset servers send an empty quoted name, so only the TimeServer code identifies
                ' them.
                serverName = ""
        End Select

        quotedtimeservername = Chr(34) & serverName & Chr(34)
        ' For an Integer, Nothing is 0, so an unset or zero port falls back to 123.
        If Me.Port <> Nothing Then
            thePort = Me.Port
        End If

        ' With SPMNumber 7, DisableTimeServer False gives "909 7 1 0 0". True with a
        ' user-specified name timehost, Port 0 and Daily gives "909 7 0 0 "timehost" 123 1440".
        If enabletimeserver = 1 Then
            theStatusMessage = "909 " & SPMNumber & " " & "1 0 0"
        Else
            theStatusMessage = "909 " & SPMNumber & " " & enabletimeserver & " " & Me.TimeServer & " " & quotedtimeservername & " " & thePort & " " & Me.Interval
        End If
        Return theStatusMessage

    End Function

End Class
