''' <summary>
''' Carries a scan request: scan once, keep scanning or stop, the service name or names to look for,
''' and a listen timeout. Values are stored without checks, and ToString is not overridden.
''' </summary>
<Serializable()>
Public Class Command_BonjourScan
    Inherits baseCommand
    Public Enum enScanControl
        ''' <summary>
        ''' eScanOnce is 0, so a new command defaults to a single scan.
        ''' </summary>
        eScanOnce
        eScanContinuous
        eStopScan
    End Enum

    Public Property ScanControl() As enScanControl
        Get
            Return _scancontrol
        End Get

        Set(ByVal Value As enScanControl)
            _scancontrol = Value
        End Set
    End Property

    Public Property ServiceName() As String
        Get
            Return _servicename
        End Get

        Set(ByVal Value As String)
            _servicename = Value
        End Set
    End Property

    Public Property ServiceNames() As String()
        Get
            Return _servicenames
        End Get

        Set(ByVal Value As String())
            _servicenames = Value
        End Set
    End Property


    Public Property ListenTimeout() As Integer
        Get
            Return _listentimeout
        End Get

        Set(ByVal Value As Integer)
            _listentimeout = Value
        End Set
    End Property

    Private _scancontrol As enScanControl
    Private _servicename As String
    Private _servicenames() As String
    Private _listentimeout As Integer
End Class
