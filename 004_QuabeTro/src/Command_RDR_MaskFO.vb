''' <summary>
''' Turns the FO mask on or off for one reader and renders it as "309 &lt;SPM&gt; &lt;reader&gt;
''' &lt;mode&gt;".
''' </summary>
<Serializable()> _
Public Class Command_RDR_MaskFO
    Inherits baseCommand
    Private _rdrnumber As Int16

    Public Enum enRdrMaskFO
        eMaskFOOff = 0
        eMaskFOOn = 1
    End Enum
    Private _mask As enRdrMaskFO

    Public Property ReaderNumber() As Int16
        Get
            Return _rdrnumber
        End Get
        Set(ByVal Value As Int16)
            ' Reader numbers 0 to 63 are accepted; anything else keeps the earlier value.
            If Value > -1 And Value < 64 Then
                _rdrnumber = Value
            End If
        End Set
    End Property

    Public Property MaskMode() As enRdrMaskFO
        Get
            Return _mask
        End Get
        Set(ByVal Value As enRdrMaskFO)
            _mask = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Example: eMaskFOOn on reader 2 of SPM 1 gives "309 1 2 1".
        Return "309 " & SPMNumber & " " & ReaderNumber & " " & MaskMode
    End Function
End Class
