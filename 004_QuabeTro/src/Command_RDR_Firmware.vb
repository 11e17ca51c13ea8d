''' <summary>
''' Describes a firmware download to readers behind a panel and renders it as "336 &lt;SPM&gt;
''' &lt;panel&gt; &lt;reader list&gt; &lt;target&gt; "&lt;path&gt;"". The panel number and reader
''' list are stored without range checks.
''' </summary>
<Serializable()> _
Public Class Command_RDR_Firmware
    Inherits baseCommand
    Private _panelnumber As Int16
    Private _FullPathToFirmwareFile As String
    Private _rdr_list As Integer

    ''' <summary>
    ''' No explicit values are given, so the members are numbered from 0 in declaration order:
    ''' eMGKMSKReader is 0 and eENGAGEGateway is 9. These numbers are what ToString writes.
    ''' </summary>
    Public Enum enRDRFirmwareTargetType
        eMGKMSKReader           'MG/MS/K Reader Firmware
        eKPPRKMSKReader         'KPPR/KMSK Reader Firmware
        eAD300Main              'AD300 Main Firmware
        eAD400Main              'AD400 Main Firmware
        ePIM400                 'PIM400 Firmware
        eMTK2MIK2FMK2Reader     'MTK2/MIK2/FMK2 Reader Firmware
        eNDE                    'NDE Firmware
        eADECOM                 'ADECOM Firmware
        eADEMain                'ADEMain Firmware
        eENGAGEGateway          'ENGAGE Gateway
    End Enum
    Private _targettype As enRDRFirmwareTargetType

    Public Property FullPathToFirmwareFile() As String
        Get
            Return _FullPathToFirmwareFile
        End Get
        Set(ByVal Value As String)
            _FullPathToFirmwareFile = Value
        End Set
    End Property

    Public Property PanelNumber() As Int16
        Get
            Return _panelnumber
        End Get
        Set(ByVal Value As Int16)
            _panelnumber = Value
        End Set
    End Property

    Public Property ReaderList() As Integer
        Get
            Return _rdr_list
        End Get
        Set(ByVal Value As Integer)
            _rdr_list = Value
        End Set
    End Property

    Public Property FirmwareTargetType() As enRDRFirmwareTargetType
        Get
            Return _targettype
        End Get
        Set(ByVal Value As enRDRFirmwareTargetType)
            _targettype = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Panel, reader list and target are separated by two spaces each. For example, SPM 1,
        ' panel 0, reader list 5, ePIM400 and fw.bin give "336 1 0  5  4 "fw.bin"".
        Return "336 " & SPMNumber & " " & PanelNumber & "  " & ReaderList & "  " & FirmwareTargetType & " """ & FullPathToFirmwareFile & """"
    End Function
End Class
