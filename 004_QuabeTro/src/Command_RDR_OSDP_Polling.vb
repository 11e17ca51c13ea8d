''' <summary>
''' Stores an OSDP polling mode: normal, disabled or auto-discovery. Unlike the other commands, its
''' text carries no command number or SPM field.
''' </summary>
<Serializable()> _
Public Class Command_RDR_OSDP_Polling
    Inherits baseCommand

    Public Enum enPollingMode
        eNormal = 1
        eDisabled = 2
        eAutoDiscovery = 3
    End Enum

    Private _pollingmode As enPollingMode

    Public Property PollingMode() As enPollingMode
        Get
            Return _pollingmode
        End Get
        Set(ByVal Value As enPollingMode)
            _pollingmode = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Returns a fixed notice instead of a command line, so the PollingMode value never appears
        ' in the text.
        Return "This command does not return controller commands.  It is for OSDP polling only."
    End Function
End Class
