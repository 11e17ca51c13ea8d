Imports System.Diagnostics
Imports System.IO

''' <summary>
''' Starts stubs/AppServer on a loopback port (a free one by default) with the user "operator" and
''' the password "s3cret", keeps the lines it prints, and stops it.
''' </summary>
Public NotInheritable Class AppServerProcess
    Implements IDisposable

    Private ReadOnly mProcess As Process
    ''' <summary>
    ''' The port the server actually bound, read from its first output line; when onPort is 0 this
    ''' is the free port it picked.
    ''' </summary>
    Public ReadOnly Port As Integer
    Public ReadOnly Lines As New List(Of String)

    Public Sub New(Optional ByVal onPort As Integer = 0)
        ' Goes four levels up from the test output folder to reach the stub's Debug build.
        Dim exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
            "..", "..", "..", "..", "stubs", "AppServer", "bin", "Debug", "AppServer.exe"))
        mProcess = Process.Start(New ProcessStartInfo("mono", """" & exe & """ 127.0.0.1 " & onPort & " operator s3cret") With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        ' "AppServer listening on 127.0.0.1:<port>"
        Dim line As String = mProcess.StandardOutput.ReadLine()
        Port = CInt(line.Substring(line.LastIndexOf(":"c) + 1))
        ' A background thread drains the remaining output until ReadLine returns Nothing at end of
        ' stream, and it does not keep the test process alive.
        Dim reader As New Threading.Thread(Sub()
                                               Dim printed As String = mProcess.StandardOutput.ReadLine()
                                               Do While printed IsNot Nothing
                                                   ' Locked because tests may read Lines while this
                                                   ' thread appends to it.
                                                   SyncLock Lines
                                                       Lines.Add(printed)
                                                   End SyncLock
                                                   printed = mProcess.StandardOutput.ReadLine()
                                               Loop
                                           End Sub) With {.IsBackground = True}
        reader.Start()
    End Sub

    Public Function Token(ByVal password As String) As LoginToken
        Return New LoginToken With {.ServerAddress = "127.0.0.1", .Port = Port, .UserName = "operator", .Password = password}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kills the server only if it is still running, then waits at most 5 seconds for it to
        ' exit.
        If Not mProcess.HasExited Then mProcess.Kill()
        mProcess.WaitForExit(5000)
    End Sub

End Class
