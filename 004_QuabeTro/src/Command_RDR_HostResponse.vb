''' <summary>
''' Holds a host reply to one reader, saying whether to allow or deny access for a card, and renders
''' it as a space-separated text command beginning with 329. Values are set through the properties,
''' and ToString then reads them back in a fixed field order.
''' </summary>
<Serializable()> _
Public Class Command_RDR_HostResponse
    Inherits baseCommand
    Private _rdrnumber As Int16
    ''' <summary>
    ''' The numbers 0 and 1 are what ToString writes for the command, so renumbering changes the
    ''' output.
    ''' </summary>
    Public Enum enRdrHostCmd
        eDenyAccess = 0
        eAllowAccess = 1
    End Enum
    Private _rdrcmd As enRdrHostCmd

    Private _cardnumber As Long


    Public Property ReaderNumber() As Int16
        Get
            Return _rdrnumber
        End Get
        Set(ByVal Value As Int16)
            ' Readers 0 to 63 only. Other values are ignored.
            If Value > -1 And Value < 64 Then
                _rdrnumber = Value
            End If
        End Set
    End Property

    Public Property ReaderCommand() As enRdrHostCmd
        Get
            Return _rdrcmd
        End Get
        Set(ByVal Value As enRdrHostCmd)
            _rdrcmd = Value
        End Set
    End Property

    Public Property Cardnumber() As Long
        Get
            Return _cardnumber
        End Get
        Set(ByVal value As Long)
            _cardnumber = value
        End Set
    End Property

    ''' <summary>
    ''' For example, reader 5, eAllowAccess and card 12345 give "329 ", then SPMNumber, then " 5 1
    ''' 12345".
    ''' </summary>
    Public Overrides Function ToString() As String
        ' An unset ReaderCommand is 0, which is eDenyAccess. Cardnumber is written as a decimal
        ' Long.
        Return "329 " & SPMNumber & " " & ReaderNumber & " " & ReaderCommand & " " & Cardnumber
    End Function
End Class
