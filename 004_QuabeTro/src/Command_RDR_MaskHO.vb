''' <summary>
''' Turns the HO mask on or off for one reader and renders it as "310 &lt;SPM&gt; &lt;reader&gt;
''' &lt;mode&gt;".
''' </summary>
<Serializable()> _
Public Class Command_RDR_MaskHO
    Inherits baseCommand
    Private _rdrnumber As Int16

    Public Enum enRdrMaskHO
        eMaskHOOff = 0
        eMaskHOOn = 1
    End Enum
    Private _mask As enRdrMaskHO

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

    Public Property MaskMode() As enRdrMaskHO
        Get
            Return _mask
        End Get
        Set(ByVal Value As enRdrMaskHO)
            _mask = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Example: eMaskHOOff on reader 9 of SPM 1 gives "310 1 9 0".
        Return "310 " & SPMNumber & " " & ReaderNumber & " " & MaskMode
    End Function
End Class
