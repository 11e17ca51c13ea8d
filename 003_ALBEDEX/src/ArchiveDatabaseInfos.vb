''' <summary>
''' Collection of ArchiveDatabaseInfo entries that InitializeArchiveDatabaseInfo fills in two
''' passes. The first pass adds one entry per row of the ArchiveDatabaseInfo table. The second reads
''' each archive's message count and its earliest and latest server timestamps. The indexer casts
''' base entries and returns Nothing on failure, and NewBaseType makes the base class build
''' ArchiveDatabaseInfo items.
''' </summary>
<Serializable()> _
Public Class ArchiveDatabaseInfos
    Inherits CollectionBase


    Public CollectionName As String = "ArchiveDatabaseInfos"


    Default Public Shadows Property Item(ByVal index As Integer) As ArchiveDatabaseInfo
        Get
            Try
                Return CType(MyBase.Item(index), ArchiveDatabaseInfo)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As ArchiveDatabaseInfo)
            MyBase.Item(index) = value
        End Set
    End Property


    Public Overloads Function Current() As ArchiveDatabaseInfo

        If mindex = Count Then
            If MoveFirst() = False Then Return Nothing
        End If

        Return Me.Item(mindex)
    End Function


    Public Sub InitializeArchiveDatabaseInfo()

        Dim dac As DAC
        Dim strSQL As String
        Dim tx As ArchiveDatabaseInfo

        Try

            dac = New DAC

            strSQL = "SELECT ArchiveID, DatabaseName FROM ArchiveDatabaseInfo"
            dac.execReader(strSQL, "", "", "", "", "")

            While dac.mdataReader.Read

                ' A row that fails to convert or add is skipped, and reading continues with the
                ' next row.
                Try
                    tx = New ArchiveDatabaseInfo
                    tx.ArchiveID = dac.mdataReader(0).ToString
                    tx.DatabaseName = dac.mdataReader(1).ToString

                    Me.Add(tx)
                Catch ex As Exception

                End Try
            End While
            dac.mdataReader.Close()

            For Each tx In Me

                ' Queries run in the order count, earliest, latest. An error is swallowed, leaving
                ' that field and the ones after it at their defaults, and the loop moves on to the
                ' next archive.
                Try
                    ' Bracket-quotes the name with any ] doubled, so a]b becomes [a]]b] and stays
                    ' a single identifier in the three-part name [name].dbo.Message.
                    Dim strDatabase As String = "[" & tx.DatabaseName.Replace("]", "]]") & "]"

                    dac = New DAC
                    strSQL = "SELECT count(*) from " & strDatabase & ".dbo.Message"
                    dac.execReader(strSQL, "", "", "", "", "")
                    dac.mdataReader.Read()
                    tx.MessageCount = CInt(dac.mdataReader(0))
                    dac.mdataReader.Close()

                    dac = New DAC
                    strSQL = "SELECT TOP 1 TimeStamp_SERVER from " & strDatabase & ".dbo.Message ORDER BY TimeStamp_SERVER ASC"
                    dac.execReader(strSQL, "", "", "", "", "")
                    dac.mdataReader.Read()
                    tx.StartDateTime = CDate(dac.mdataReader(0))
                    dac.mdataReader.Close()

                    dac = New DAC
                    strSQL = "SELECT TOP 1 TimeStamp_SERVER from " & strDatabase & ".dbo.Message ORDER BY TimeStamp_SERVER DESC"
                    dac.execReader(strSQL, "", "", "", "", "")
                    dac.mdataReader.Read()
                    tx.EndDateTime = CDate(dac.mdataReader(0))

                Catch ex As Exception

                Finally
                    ' Closes the reader of whichever DAC ran last, including the latest-timestamp
                    ' reader that is not closed inside the Try.
                    If dac IsNot Nothing AndAlso dac.mdataReader IsNot Nothing Then dac.mdataReader.Close()
                End Try
            Next

        Catch ex As Exception
            ' Failures outside the per-archive handling, such as in the first query, are written
            ' to the console and end the method with whatever entries were already added.
            Console.WriteLine(ex.Message.ToString)
        End Try

    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        Return Nothing

    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    Public Overloads Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ArchiveDatabaseInfo
    End Sub

End Class
