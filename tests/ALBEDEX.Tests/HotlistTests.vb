Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports ALBEDEX
Imports Xunit

''' <summary>CheckHotList downloads the list and its MD5 from a local HTTP server that the settings point at.</summary>
Public Class HotlistTests
    Implements IDisposable

    ''' <summary>
    ''' Header line, then one FASCN, each ending in CRLF. The MD5 in the tests is computed over
    ''' exactly these ASCII bytes.
    ''' </summary>
    Private Const List As String = "FASCN" & vbCrLf & "D5E1A8C0F0123456789ABC" & vbCrLf
    Private ReadOnly mServer As New HttpListener
    ''' <summary>
    ''' Set by each test before Check and read by Serve on the listener's thread.
    ''' </summary>
    Private mHash As String

    Public Sub New()
        ' Binding to port 0 makes the OS assign a free loopback port. The port is read and the
        ' socket stopped, and HttpListener then claims the same port.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim url As String = "http://127.0.0.1:" & CType(free.LocalEndpoint, IPEndPoint).Port & "/"
        free.Stop()
        mServer.Prefixes.Add(url)
        mServer.Start()
        ' Starts the accept loop; Serve re-arms it for each request.
        mServer.BeginGetContext(AddressOf Serve, Nothing)

        ' xUnit builds a new instance per test, so every test gets its own server, port and
        ' hotlist folder. The folders end in a separator, and the URLs point at this server.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "albedex-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Dim settings As New Utility.AppSettings(Utility.AppSettings.Config.Database, "Eclipse Database")
        settings.SaveSetting("HotlistPath", dir)
        settings.SaveSetting("HotlistHashPath", dir)
        settings.SaveSetting("HotlistURL", url & "CCL.CSV")
        settings.SaveSetting("HotlistHash", url & "CCL.CSV.MD5")
    End Sub

    Private Sub Serve(ByVal result As IAsyncResult)
        Try
            Dim context As HttpListenerContext = mServer.EndGetContext(result)
            ' Re-armed before the response is written, so a request that arrives meanwhile is
            ' still accepted.
            mServer.BeginGetContext(AddressOf Serve, Nothing)
            ' Any path ending in ".MD5" gets the current hash plus CRLF, and everything else gets
            ' the list. TSAHotlist therefore has to ignore the trailing line break when comparing.
            Dim body As Byte() = Encoding.ASCII.GetBytes(If(context.Request.Url.AbsolutePath.EndsWith(".MD5"), mHash & vbCrLf, List))
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Shared Function Check(ByVal fascn As String) As TSAHotlist
        ' ForceHotlistDownload makes each check fetch from the server rather than reuse a file
        ' already on disk.
        Dim hotlist As New TSAHotlist With {.FASCN = fascn, .ForceHotlistDownload = True}
        hotlist.CheckHotList()
        Return hotlist
    End Function

    <Fact>
    Public Sub AFascnOnTheListIsFoundAndTheHashChecks()
        Using md5 As MD5 = MD5.Create()
            ' Lowercase hex here and uppercase at 264 both validate, so the comparison is expected
            ' to ignore case.
            mHash = BitConverter.ToString(md5.ComputeHash(Encoding.ASCII.GetBytes(List))).Replace("-", "").ToLowerInvariant()
        End Using
        Dim listed As TSAHotlist = Check("D5E1A8C0F0123456789ABC")
        Assert.True(listed.HotlistFileExists)
        Assert.True(listed.IsOnTSAHotlist)
        Assert.True(listed.HotlistHashIsValid)

        ' Differs from the listed FASCN only in its last digits. It is not found, yet the hash is
        ' still valid because the hash covers the list, not the lookup.
        Dim other As TSAHotlist = Check("D5E1A8C0F0000000000000")
        Assert.False(other.IsOnTSAHotlist)
        Assert.True(other.HotlistHashIsValid)
    End Sub

    <Fact>
    Public Sub AHashThatDoesNotMatchTheListIsNotValid()
        ' Right length for MD5 hex but wrong value. The list still downloads and matches, and only
        ' HotlistHashIsValid turns false.
        mHash = "00000000000000000000000000000000"
        Dim hotlist As TSAHotlist = Check("D5E1A8C0F0123456789ABC")
        Assert.True(hotlist.IsOnTSAHotlist)
        Assert.True(hotlist.HotlistHashFileExists)
        Assert.False(hotlist.HotlistHashIsValid)
    End Sub

    <Fact>
    Public Sub AFolderWithoutItsSeparatorIsUsedAndEachCheckComparesAfresh()
        ' No trailing separator this time; the file is still expected at Path.Combine(dir,
        ' "TSAHotlist.txt").
        Dim dir As String = Path.Combine(Path.GetTempPath(), "albedex-" & Guid.NewGuid().ToString("N"))
        Dim settings As New Utility.AppSettings(Utility.AppSettings.Config.Database, "Eclipse Database")
        settings.SaveSetting("HotlistPath", dir)
        settings.SaveSetting("HotlistHashPath", dir)
        Using md5 As MD5 = MD5.Create()
            mHash = BitConverter.ToString(md5.ComputeHash(Encoding.ASCII.GetBytes(List))).Replace("-", "")
        End Using
        Dim hotlist As TSAHotlist = Check("D5E1A8C0F0123456789ABC")
        Assert.True(File.Exists(Path.Combine(dir, "TSAHotlist.txt")))
        ' Repeated checks on one instance recompute the result: valid now, then invalid at 273
        ' once the served hash changes, so nothing is cached between calls.
        hotlist.CheckHotList()
        Assert.True(hotlist.HotlistHashIsValid)

        mHash = "00000000000000000000000000000000"
        hotlist.CheckHotList()
        Assert.False(hotlist.HotlistHashIsValid)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the listener also ends the pending BeginGetContext; xUnit calls this after each
        ' test.
        mServer.Close()
    End Sub

End Class
