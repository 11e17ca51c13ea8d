''' <summary>
''' Holds the settings for a hex-output command and renders them as a space-separated "320" command
''' line, with ToString turning the data string into hex text. The setters for port, channel and
''' data silently ignore out-of-range values. A rejected assignment keeps the previous value (0 or
''' Nothing at first) and raises no error.
''' </summary>
<Serializable()> _
Public Class Command_HexOut
    Inherits baseCommand

    Private _baudrate As enBaudRateHexOut
    Private _portnumber As Int16
    Private _channel As Int16
    Private _datastring As String


    Public Enum enBaudRateHexOut
        e2400 = 2400
        e9600 = 9600
        e19200 = 19200
        e38400 = 38400
    End Enum

    Public Property BaudRate() As enBaudRateHexOut
        Get
            Return _baudrate
        End Get
        Set(ByVal Value As enBaudRateHexOut)
            _baudrate = Value
        End Set
    End Property

    Public Property PortNumber() As Int16
        Get
            Return _portnumber
        End Get
        Set(ByVal Value As Int16)
            ' Only 0 and 1 are accepted; any other value leaves the old port number in place.
            If Value > -1 And Value < 2 Then
                _portnumber = Value
            End If
        End Set
    End Property

    Public Property Channel() As Int16
        Get
            Return _channel
        End Get
        Set(ByVal Value As Int16)
            ' Accepts channels 0 through 3.
            If Value > -1 And Value < 4 Then
                _channel = Value
            End If
        End Set
    End Property

    Public Property DataString() As String
        Get
            Return _datastring
        End Get
        Set(ByVal Value As String)
            ' Strings of 1 to 128 characters are stored; an empty or longer string is dropped
            ' without notice.
            If Len(Value) > 0 And Len(Value) < 129 Then
                _datastring = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Each character becomes Hex(Asc(c)), and backslash-n becomes 0D. Example: "A\n" gives "410D".
    ''' Codes below 16 are padded with a leading zero to two digits.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim strHex As String = ""
        Dim intCounter1 As Integer
        ' If DataString was never set, Len returns 0, the loop body never runs and the hex field
        ' is empty.
        For intCounter1 = 1 To Len(DataString)
            If Mid(DataString, intCounter1, 1) = "\" Then
                If intCounter1 + 1 <= Len(DataString) Then
                    If Mid(DataString, intCounter1 + 1, 1) = "n" Then
                        strHex = strHex & "0D"
                        ' Advancing the counter here, together with the loop's own step, skips the
                        ' "n", so the two-character escape yields a single 0D.
                        intCounter1 = intCounter1 + 1
                    Else
                        strHex = strHex & Hex(Asc(Mid(DataString, intCounter1, 1)))
                    End If
                Else
                    ' A backslash in the last position has no following character to pair with, so
                    ' it is emitted as its own code, 5C.
                    strHex = strHex & Hex(Asc(Mid(DataString, intCounter1, 1)))
                End If
            Else
                strHex = strHex & Hex(Asc(Mid(DataString, intCounter1, 1))).PadLeft(2, "0"c)
            End If
        Next

        ' The enum and the numbers concatenate as their numeric text. For example, SPMNumber 3,
        ' BaudRate e9600, port 1, channel 2 and data "A\n" give "320 3 9600 1 2 410D".
        Return "320 " & SPMNumber & " " & BaudRate & " " & PortNumber & " " & Channel & " " & strHex
    End Function

End Class
