''' <summary>
''' Names a panel and a firmware file and renders them as "328 &lt;SPM&gt; &lt;panel&gt;
''' "&lt;path&gt;"", with neither value checked.
''' </summary>
<Serializable()> _
Public Class Command_PANEL_Firmware
    Inherits baseCommand
    Private _panelnumber As Int16
    Private _FullPathToFirmwareFile As String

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


    Public Overrides Function ToString() As String
        ' The path is wrapped in double quotes so that spaces inside it stay within one field.
        Return "328 " & SPMNumber & " " & PanelNumber & " """ & FullPathToFirmwareFile & """"
    End Function
End Class
