''' <summary>
''' Selects one of three LED modes for a reader and renders it as "315 &lt;SPM&gt; &lt;reader&gt;
''' &lt;mode&gt;".
''' </summary>
<Serializable()> _
Public Class Command_RDR_ChgLed
    Inherits baseCommand

    Private _rdrnumber As Int16

    Public Enum enRdrChgLed
        eMode1 = 1
        eMode2 = 2
        eMode3 = 3
    End Enum
    Private _ledmode As enRdrChgLed

    Public Property ReaderNumber() As Int16
        Get
            Return _rdrnumber
        End Get
        Set(ByVal Value As Int16)
            ' Readers 0 through 63 are kept; others are ignored silently.
            If Value > -1 And Value < 64 Then
                _rdrnumber = Value
            End If
        End Set
    End Property

    Public Property LEDMode() As enRdrChgLed
        Get
            Return _ledmode
        End Get
        Set(ByVal Value As enRdrChgLed)
            _ledmode = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Example: reader 5 set to eMode2 on SPM 1 gives "315 1 5 2".
        Return "315 " & SPMNumber & " " & ReaderNumber & " " & LEDMode
    End Function

End Class
