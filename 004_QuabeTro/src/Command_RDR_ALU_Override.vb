''' <summary>
''' Stores a reader number from 0 to 63 and a suspend or restore mode. No ToString override is
''' defined here, so the class produces no command line of its own.
''' </summary>
<Serializable()> _
Public Class Command_RDR_ALU_Override
    Inherits baseCommand

    Private _rdrnumber As Int16
    Public Enum enRdrAlu
        eSuspend = 0
        eRestore = 1
    End Enum
    Private _alumode As enRdrAlu

    Public Property ReaderNumber() As Int16
        Get
            Return _rdrnumber
        End Get
        Set(ByVal Value As Int16)
            ' Out-of-range reader numbers are dropped and the previous value stays.
            If Value > -1 And Value < 64 Then
                _rdrnumber = Value
            End If
        End Set
    End Property

    Public Property ALUMode() As enRdrAlu
        Get
            Return _alumode
        End Get
        Set(ByVal Value As enRdrAlu)
            _alumode = Value
        End Set
    End Property
End Class
