' Appends timestamped entries, each ended by a separator line, to a UTF-8 file in a Logs folder
' beside the running assembly, and reports failures to the console instead of throwing.
Imports System.IO, System.Reflection

Public Class Logger
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Because message is ByRef, the caller's variable ends up holding the formatted entry.
    ''' </summary>
    Public Shared Sub WriteToLog(ByRef message As String, Optional szFilename As String = "log_ClientSockets.txt")
        Try
            Dim fsWriter As FileStream
            Dim sPath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)


            ' Append creates a missing file, but a missing Logs folder throws and lands in the
            ' Catch.
            fsWriter = New FileStream(sPath & "\Logs\" & szFilename, FileMode.Append, FileAccess.Write)

            message = DateTime.Now.ToString & vbNewLine & message & vbNewLine & "==========================================================" & vbNewLine

            ' Write log file
            Dim info As Byte() = New System.Text.UTF8Encoding(True).GetBytes(message)
            ' GetBytes adds no byte-order mark, so none is written.
            fsWriter.Write(info, 0, info.Length)

            fsWriter.Close()

        Catch ex As Exception
            Console.WriteLine("Cannot write to log file for message : " & message & ".  Error=" & ex.ToString)

        End Try


    End Sub
End Class
