''' <summary>
''' Collects the parameters for writing text to a reader's LCD, with an optional temporary display
''' time and tone, and joins them into a "326" command line. The setters range-check the reader
''' number and text length and reject negative times and positions. A rejected value is discarded
''' silently and the earlier value stays.
''' </summary>
<Serializable()> _
Public Class Command_LCD_TextOut
    Inherits baseCommand
    Private _readernumber As Int16
    Public Enum enLCDTextType
        ePermanent = 1
        eTemporary = 2
    End Enum
    Private _texttype As enLCDTextType
    Private _temptime As Int16
    Public Enum enLCDTone
        eNone = 0
        eSteady = 1
        eTone2 = 2
        eTone3 = 3
        eTone4 = 4
        eTone5 = 5
    End Enum
    Private _tone As enLCDTone
    Private _tonetime As Int16
    Private _textrow As Int16
    Private _textcolumn As Int16
    Private _textout As String

    Public Property ReaderNumber() As Int16
        Get
            Return _readernumber
        End Get
        Set(ByVal Value As Int16)
            ' Reader numbers 0 through 63 are accepted.
            If Value > -1 And Value < 64 Then
                _readernumber = Value
            End If
        End Set
    End Property
    Public Property TextType() As enLCDTextType
        Get
            Return _texttype
        End Get
        Set(ByVal Value As enLCDTextType)
            _texttype = Value
        End Set
    End Property
    Public Property TemporaryTime() As Int16
        Get
            Return _temptime
        End Get
        Set(ByVal Value As Int16)
            ' Zero is allowed; only negative durations are discarded.
            If Value > -1 Then
                _temptime = Value
            End If
        End Set
    End Property
    Public Property Tone() As enLCDTone
        Get
            Return _tone
        End Get
        Set(ByVal Value As enLCDTone)
            _tone = Value
        End Set
    End Property
    Public Property ToneTime() As Int16
        Get
            Return _tonetime
        End Get
        Set(ByVal Value As Int16)
            If Value > -1 Then
                _tonetime = Value
            End If
        End Set
    End Property
    Public Property TextRow() As Int16
        Get
            Return _textrow
        End Get
        Set(ByVal Value As Int16)
            ' Row and column have no upper bound here; only negative values are refused.
            If Value > -1 Then
                _textrow = Value
            End If
        End Set
    End Property
    Public Property TextColumn() As Int16
        Get
            Return _textcolumn
        End Get
        Set(ByVal Value As Int16)
            If Value > -1 Then
                _textcolumn = Value
            End If
        End Set
    End Property
    Public Property TextOut() As String
        Get
            Return _textout
        End Get
        Set(ByVal Value As String)
            ' Text of 1 to 64 characters is kept; empty or longer text is ignored.
            If Len(Value) > 0 And Len(Value) < 65 Then
                _textout = Value
            End If
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' TextOut is the last field and is not quoted, so any spaces in it simply run to the end
        ' of the line. For example, SPM 1, reader 2, eTemporary, time 5, eSteady, tone time 1, row
        ' 0, column 3 and "Hi there" give "326 1 2 2 5 1 1 0 3 Hi there".
        Return "326 " & SPMNumber & " " & ReaderNumber & " " & TextType & " " & TemporaryTime & " " & Tone & " " & ToneTime & " " & TextRow & " " & TextColumn & " " & TextOut
    End Function
End Class
