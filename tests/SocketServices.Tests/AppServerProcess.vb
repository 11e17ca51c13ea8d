Imports System.Diagnostics
Imports System.IO

''' <summary>Starts stubs/AppServer on a free loopback port with the user "operator" and the password "s3cret", and stops it.</summary>
Public NotInheritable Class AppServerProcess
    Implements IDisposable

    Private ReadOnly mProcess As Process
    Public ReadOnly Port As Integer

    Public Sub New()
        Dim exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
            "..", "..", "..", "..", "stubs", "AppServer", "bin", "Debug", "AppServer.exe"))
        mProcess = Process.Start(New ProcessStartInfo("mono", """" & exe & """ 127.0.0.1 0 operator s3cret") With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        ' "AppServer listening on 127.0.0.1:<port>"
        Dim line As String = mProcess.StandardOutput.ReadLine()
        Port = CInt(line.Substring(line.LastIndexOf(":"c) + 1))
    End Sub

    Public Function Token(ByVal password As String) As LoginToken
        Return New LoginToken With {.ServerAddress = "127.0.0.1", .Port = Port, .UserName = "operator", .Password = password}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not mProcess.HasExited Then mProcess.Kill()
        mProcess.WaitForExit(5000)
    End Sub

End Class
