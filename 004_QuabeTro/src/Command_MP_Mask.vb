''' <summary>
''' Masks or unmasks one monitor point and renders the request as "306 &lt;SPM&gt; &lt;point&gt;
''' &lt;mode&gt;".
''' </summary>
<Serializable()> _
Public Class Command_MP_Mask
    Inherits baseCommand
    Private _mpnumber As Int16

    Public Enum enMPMask
        eMaskMPOff = 0
        eMaskMPOn = 1
    End Enum
    Private _mask As enMPMask

    Public Property MonitorPointNumber() As Int16
        Get
            Return _mpnumber
        End Get
        Set(ByVal Value As Int16)
            ' Points 0 through 1535 are kept; out-of-range values are dropped silently.
            If Value > -1 And Value < 1536 Then
                _mpnumber = Value
            End If
        End Set
    End Property

    Public Property MaskMode() As enMPMask
        Get
            Return _mask
        End Get
        Set(ByVal Value As enMPMask)
            _mask = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' eMaskMPOn on point 7 of SPM 1 renders as "306 1 7 1".
        Return "306 " & SPMNumber & " " & MonitorPointNumber & " " & MaskMode
    End Function
End Class
