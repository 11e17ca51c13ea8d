''' <summary>
''' Builds a "340" file-transfer command that names which readers receive a file. The primary and
''' alternate reader lists are semicolon-separated strings of reader numbers, and each is packed
''' into sixteen 4-bit group values. The quoted source file path closes the line. Both lists must be
''' set before ToString is called, because each is split without a null check.
''' </summary>
<Serializable()> _
Public Class Command_OSDP_FileTransfer
    Inherits baseCommand

    Private _srcfile As String
    Private _acrprimary As String
    Private _acralternate As String

    Public Property SourceFile() As String
        Get
            Return _srcfile
        End Get
        Set(ByVal Value As String)
            _srcfile = Value
        End Set
    End Property
    Public Property AcrPrimary() As String
        Get
            Return _acrprimary
        End Get
        Set(ByVal Value As String)
            _acrprimary = Value
        End Set
    End Property
    Public Property AcrAlternate() As String
        Get
            Return _acralternate
        End Get
        Set(ByVal Value As String)
            _acralternate = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Dim returnstring = "340 " & SPMNumber & " "
        Dim calledreaders As String = ""
        Dim callingreaders As String = ""

        ' Holds one "0" or "1" flag per reader, 0 to 63. Integers assigned into this String array
        ' become their text, which the later "1" comparisons rely on.
        Dim readerarray(63) As String
        Dim readeridx As Integer = 0
        While readeridx < 64
            readerarray(readeridx) = 0
            readeridx = readeridx + 1
        End While

        Dim calledarray() As String = AcrPrimary.Split(";")
        For Each sRdr As String In calledarray
            Dim intRdr As Integer
            ' CInt throws on an entry that is not numeric, including the single empty entry that
            ' Split returns for an empty list.
            intRdr = CInt(sRdr)

            readeridx = 0
            While readeridx < 64

                ' Numbers outside 0 to 63 match no index and are ignored; a repeated number just
                ' sets the same flag again.
                If intRdr = readeridx Then
                    readerarray(readeridx) = 1
                End If

                readeridx = readeridx + 1
            End While

        Next

        readeridx = 0
        ' Each pass g packs readers 4*g to 4*g+3 into one value, setting bit rdrpos for each
        ' flagged reader. For example, "0;5;6" gives 1 for group 0 and 2+4=6 for group 1, so the
        ' field starts "1 6 0 ...".
        While readeridx < 16
            Dim rdrText As String = ""
            Dim rdrnum As Integer = 0
            Dim rdrpos As Integer = 0

            While rdrpos < 4
                If readerarray(rdrpos + (readeridx * 4)) = "1" Then
                    rdrnum = rdrnum + (2 ^ rdrpos)
                End If
                rdrpos += 1
            End While
            calledreaders = calledreaders & rdrnum & " "
            readeridx = readeridx + 1
        End While

        readeridx = 0
        ' The flags are cleared so the alternate list starts from an empty set and does not
        ' inherit any primary readers.
        While readeridx < 64
            readerarray(readeridx) = 0
            readeridx = readeridx + 1
        End While

        Dim callingarray() As String = AcrAlternate.Split(";")

        For Each sRdr As String In callingarray
            Dim intRdr As Integer
            intRdr = CInt(sRdr)

            readeridx = 0
            While readeridx < 64

                If intRdr = readeridx Then
                    readerarray(readeridx) = 1
                End If
                readeridx = readeridx + 1
            End While

        Next

        readeridx = 0
        While readeridx < 16
            Dim rdrText As String = ""
            Dim rdrnum As Integer = 0
            Dim rdrpos As Integer = 0
            While rdrpos < 4
                If readerarray(rdrpos + (readeridx * 4)) = "1" Then
                    rdrnum = rdrnum + (2 ^ rdrpos)
                End If
                rdrpos = rdrpos + 1
            End While
            callingreaders = callingreaders & rdrnum & " "
            readeridx = readeridx + 1
        End While

        ' callingreaders already ends in a space, so two spaces separate the last group value from
        ' the quoted path.
        returnstring &= calledreaders & callingreaders & " """ & SourceFile & """"
        Return returnstring
    End Function
End Class
