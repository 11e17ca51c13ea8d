''' <summary>
''' Builds the text commands sent to a controller for web configuration and trigger variables. Each
''' class keeps its arguments in fields or properties, and ToString joins a numeric command code,
''' the inherited SPMNumber and those arguments with single spaces. The time-sync class only carries
''' a timestamp and inherits ToString.
''' </summary>
<Serializable()> Public Class Command_WebConfigSave
    Inherits baseCommand

    ''' <summary>
    ''' Read only when ApplyAndReboot is False, and it must then be set, because ToString calls its
    ''' ToString directly.
    ''' </summary>
    Public TransferObject As Object
    Private _applyreboot As Boolean

    Public Property ApplyAndReboot() As Boolean
        Get
            Return _applyreboot
        End Get
        Set(ByVal value As Boolean)
            _applyreboot = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' With the flag set, no payload goes out, only "913 " followed by the SPM number.
        If ApplyAndReboot Then
            Return "913 " & SPMNumber
        Else
            Return TransferObject.ToString

        End If
    End Function
End Class

<Serializable()> Public Class Command_WebConfigRead
    Inherits baseCommand

    Public Enum enReadType
        eNotes = 1
        eNetwork = 2
        eHostCommPrimary = 3
        eHostCommAlternate = 4
        eSessionTimer = 5
        eWebConnection = 6
        eAutoSave = 7
        eNetworkDiagnostics = 8
        eTimeServer = 9
        eCentralStation = 10
        eCardDatabaseSize = 11
        eDiagnostics = 12
        eReadCertificate = 13
    End Enum

    Private _readtype As enReadType
    Public Property ReadType() As enReadType
        Get
            Return _readtype
        End Get
        Set(ByVal value As enReadType)
            _readtype = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' The enum is sent as its number, so SPMNumber 4 with eTimeServer gives "900 4 9".
        Return "900 " & SPMNumber & " " & CInt(Me.ReadType)
    End Function
End Class


<Serializable()> Public Class Command_TV_SetFlag
    Inherits baseCommand

    Enum enTriggerVariableSet
        eSetFalse = 0
        eSetTrue = 1
    End Enum

    Private _trigvariable As Short
    Private _trigmode As enTriggerVariableSet

    Public Property TriggerVariable() As Short
        Get
            Return _trigvariable
        End Get
        Set(ByVal value As Short)
            ' Values outside 0 to 127 are dropped without error and leave the previous value in
            ' place, which is 0 if the property was never set.
            If value > -1 And value < 128 Then
                _trigvariable = value
            End If
        End Set
    End Property

    Public Property TriggerMode() As enTriggerVariableSet
        Get
            Return _trigmode
        End Get
        Set(ByVal value As enTriggerVariableSet)
            _trigmode = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Variable 12 set true on SPM 3 gives "313 3 12 1".
        Return "313 " & SPMNumber & " " & CInt(TriggerVariable) & " " & CInt(TriggerMode)

    End Function
End Class

<Serializable()> Public Class Command_SyncTimeWithAppServer
    Inherits baseCommand
    Public Property AppServerTime() As DateTime

End Class
