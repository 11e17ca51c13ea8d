<Serializable()> _
Public Class Command_MPG_Arming
    Inherits baseCommand
    Private _mpgnumber As Int16

    Public Enum enMPGArming
        eAccess = 1
        eOverrideMask = 2
        eForceArm = 3
        eArm = 4
        eOverrideArm = 5
    End Enum
    Private _command As enMPGArming

    Public Enum enMPGMask
        eAllUnmask = 0
        eAllMask = 1
    End Enum
    Private _setmask As enMPGMask

    Public Property MPGNumber() As Int16
        Get
            Return _mpgnumber
        End Get
        Set(ByVal Value As Int16)
            ' MPG numbers 0 through 255 are accepted; other values leave the previous number
            ' unchanged.
            If Value > -1 And Value < 256 Then
                _mpgnumber = Value
            End If
        End Set
    End Property

    Public Property MPGCommand() As enMPGArming
        Get
            Return _command
        End Get
        Set(ByVal Value As enMPGArming)
            _command = Value
        End Set
    End Property

    Public Property MPGSetMask() As enMPGMask
        Get
            Return _setmask
        End Get
        Set(ByVal Value As enMPGMask)
            _setmask = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Example: SPM 2, MPG 10, eForceArm and eAllMask give "321 2 10 3 1".
        Return "321 " & SPMNumber & " " & MPGNumber & " " & MPGCommand & " " & MPGSetMask
    End Function
End Class
