Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports System.Threading
Imports Xunit

Public Class SocketTests

    ''' <summary>
    ''' Each algorithm runs with a key size in bits that it accepts: 128 for Rijndael and RC2, 192
    ''' for TripleDES and 64 for DES.
    ''' </summary>
    <Theory>
    <InlineData(SymmetricCrypter.eCryptAlgorithm.Rijndael, 128)>
    <InlineData(SymmetricCrypter.eCryptAlgorithm.TripleDES, 192)>
    <InlineData(SymmetricCrypter.eCryptAlgorithm.DES, 64)>
    <InlineData(SymmetricCrypter.eCryptAlgorithm.RC2, 128)>
    Public Sub CrypterRoundTrips(ByVal algorithm As SymmetricCrypter.eCryptAlgorithm, ByVal keySize As Integer)
        Dim plain As Byte() = Text.Encoding.UTF8.GetBytes("card 13366 at reader 2")
        Dim sender As New SymmetricCrypter(algorithm, "site key", keySize, "vector")
        Dim cipher As Byte() = sender.Encryptor.TransformFinalBlock(plain, 0, plain.Length)
        Assert.NotEqual(plain, cipher)
        ' A separate instance built from the same password, key size and vector must derive the
        ' same key and IV, or the plain bytes would not come back.
        Dim receiver As New SymmetricCrypter(algorithm, "site key", keySize, "vector")
        Assert.Equal(plain, receiver.Decryptor.TransformFinalBlock(cipher, 0, cipher.Length))
    End Sub

    ''' <summary>A server end made by SocketPlus from an accepted socket, collecting what it receives.</summary>
    Private Class ServerEnd
        ''' <summary>
        ''' Take appends to this list inside the call SocketPlus makes, while the test reads it, so
        ''' additions are locked.
        ''' </summary>
        Public ReadOnly Received As New List(Of RemoteRequest)
        Public ReadOnly Arrived As New AutoResetEvent(False)
        ''' <summary>
        ''' Port 0 lets the system pick a free loopback port, which is read back through Port.
        ''' </summary>
        Public ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
        Public Plus As SocketPlus

        Public Sub New()
            Listener.Start()
        End Sub

        Public ReadOnly Property Port As Integer
            Get
                Return CType(Listener.LocalEndpoint, IPEndPoint).Port
            End Get
        End Property

        ''' <summary>
        ''' AcceptSocket blocks until a client connects, so tests connect first. The accepted
        ''' socket, paired with Take as its handler, becomes a SocketPlus.
        ''' </summary>
        Public Sub Accept()
            Dim handler As SocketPlus.delPassRequest = AddressOf Take
            Plus = New SocketPlus(Listener.AcceptSocket(), handler)
        End Sub

        Private Sub Take(ByVal rr As RemoteRequest)
            SyncLock Received
                Received.Add(rr)
            End SyncLock
            Arrived.Set()
        End Sub

        ''' <summary>
        ''' Waits in 200 ms slices for up to 10 seconds and rechecks the count each time, because
        ''' one Set of the auto-reset event can stand for several arrivals.
        ''' </summary>
        Public Function WaitFor(ByVal count As Integer) As Boolean
            Dim deadline As Date = Now.AddSeconds(10)
            Do While Received.Count < count AndAlso Now < deadline
                Arrived.WaitOne(200)
            Loop
            Return Received.Count >= count
        End Function
    End Class

    <Fact>
    Public Sub SmallAndLargeObjectsCrossIntact()
        Dim server As New ServerEnd
        Dim client As New SocketPlus
        Assert.True(client.ConnectToHost("127.0.0.1", server.Port))
        server.Accept()

        ' VB sizes arrays by upper bound, so these hold 30001 and 200001 bytes, and seed 7 makes
        ' their contents the same on every run.
        Dim medium(30000) As Byte, large(200000) As Byte
        Dim random As New Random(7)
        random.NextBytes(medium)
        random.NextBytes(large)
        client.Send_Sync(New RemoteRequest With {.PrimaryKey = "small"})
        client.Send_Sync(New RemoteRequest With {.PrimaryKey = "medium", .TransferObject = medium})
        client.Send_Sync(New RemoteRequest With {.PrimaryKey = "large", .TransferObject = large})
        client.Send_Sync(New RemoteRequest With {.PrimaryKey = "after"})

        ' Each request is handed on through its own asynchronous call, so they need not come in order.
        Assert.True(server.WaitFor(4))
        ' Keyed by PrimaryKey; ToDictionary throws on a duplicate key, so a request delivered
        ' twice fails here.
        Dim byKey = server.Received.ToDictionary(Function(r) r.PrimaryKey)
        Assert.Equal(New String() {"after", "large", "medium", "small"}, byKey.Keys.OrderBy(Function(k) k).ToArray())
        Assert.Equal(medium, byKey("medium").TransferObject)
        Assert.Equal(large, byKey("large").TransferObject)
        ' ClientIP holds the sender's address followed by a colon and a port, and only the address
        ' is compared.
        Assert.Equal("127.0.0.1", byKey("small").ClientIP.Split(":"c)(0))
        client.Disconnect(True)
        server.Listener.Stop()
    End Sub

    <Fact>
    Public Sub ARequestHoldingATypeThatRequestsDoNotCarryIsRefused()
        Dim server As New ServerEnd
        Dim client As New SocketPlus
        Assert.True(client.ConnectToHost("127.0.0.1", server.Port))
        server.Accept()

        ' A Hashtable payload is refused at the server end, while the next request, which carries
        ' only a type, still arrives.
        client.Send_Sync(New RemoteRequest With {.PrimaryKey = "table", .TransferObject = New Hashtable})
        client.Send_Sync(New RemoteRequest With {.PrimaryKey = "after", .StrongType = GetType(RemoteRequest)})
        Assert.True(server.WaitFor(1))
        ' After the first arrival, half a second gives a refused request time to show up if it
        ' were delivered, before checking that only "after" came in.
        Thread.Sleep(500)
        Assert.Equal(New String() {"after"}, server.Received.Select(Function(r) r.PrimaryKey).ToArray())
        client.Disconnect(True)
        server.Listener.Stop()
    End Sub

    <Fact>
    Public Sub ASendThatFailsReportsFalse()
        ' Sending from a SocketPlus that never connected, with an AutoResetEvent as payload,
        ' returns False rather than throwing.
        Assert.False(New SocketPlus().Send_Sync(New RemoteRequest With {.TransferObject = New AutoResetEvent(False)}))
    End Sub

    <Fact>
    Public Sub ThousandsOfSmallRequestsSentBackToBackAllArrive()
        Dim config As New SymmetricCrypterConfig With {.CRYPTOGRAPHY_TYPE = CInt(SymmetricCrypter.eCryptAlgorithm.TripleDES), .CRYPTOGRAPHY_KEY_SIZE = 192}
        Dim server As New ServerEnd
        ' A plain TcpClient writes hand-built frames, so the test controls exactly where the byte
        ' stream breaks. The server end is switched to the same TripleDES config before any bytes
        ' are written.
        Dim raw As New TcpClient("127.0.0.1", server.Port)
        server.Accept()
        server.Plus.ChangeCrypto(config)

        ' The frames as SocketPlus sends them, written in one go. A first request sized so that the
        ' next frame's header is cut by the end of the receive buffer (61440 bytes), then 3000 small ones.
        Dim crypter As New SymmetricCrypter(config)
        Dim frames As New MemoryStream
        Dim filler As Integer = 60800
        ' Grows the payload one byte at a time until the frame reaches 61432 bytes. The cipher
        ' pads in blocks, so the length rises in steps, and the assert below checks that it landed
        ' exactly on 61432.
        Do While Frame(crypter, New RemoteRequest With {.PrimaryKey = "first", .TransferObject = New Byte(filler) {}}).Length < 61432
            filler += 1
        Loop
        Dim first As Byte() = Frame(crypter, New RemoteRequest With {.PrimaryKey = "first", .TransferObject = New Byte(filler) {}})
        Assert.Equal(61432, first.Length)
        ' 61440 - 61432 leaves 8 bytes of the buffer, so the following frame's header starts there
        ' and is cut at the buffer's end.
        frames.Write(first, 0, first.Length)
        For i As Integer = 0 To 2999
            Dim small As Byte() = Frame(crypter, New RemoteRequest With {.PrimaryKey = CStr(i)})
            frames.Write(small, 0, small.Length)
        Next
        raw.GetStream().Write(frames.ToArray(), 0, CInt(frames.Length))

        Assert.True(server.WaitFor(3001))
        ' The sorted keys must be exactly 0 to 2999, so no request was lost and none was delivered
        ' twice.
        Assert.Equal(Enumerable.Range(0, 3000).ToArray(), server.Received.Where(Function(r) r.PrimaryKey <> "first").Select(Function(r) CInt(r.PrimaryKey)).OrderBy(Function(i) i).ToArray())
        raw.Close()
        server.Listener.Stop()
    End Sub

    ''' <summary>A request framed as SocketPlus sends it: the encrypted length block, then the encrypted body.</summary>
    Private Shared Function Frame(ByVal crypter As SymmetricCrypter, ByVal request As RemoteRequest) As Byte()
        ' Serializes with BinaryFormatter and encrypts the result, then encrypts the body length
        ' as an 8-byte Long and puts that block before the body.
        Dim serialized As New MemoryStream
        Call New BinaryFormatter().Serialize(serialized, request)
        Dim body As Byte() = crypter.Encryptor.TransformFinalBlock(serialized.ToArray(), 0, CInt(serialized.Length))
        Return crypter.Encryptor.TransformFinalBlock(BitConverter.GetBytes(CLng(body.Length)), 0, 8).Concat(body).ToArray()
    End Function

    <Fact>
    Public Sub AHeaderSplitFromItsBodyIsStillRead()
        Dim server As New ServerEnd
        Dim raw As New TcpClient("127.0.0.1", server.Port)
        server.Accept()

        ' The frame as SocketPlus sends it, with the default crypto: encrypted length block (16 bytes), then the encrypted body.
        Dim framed As Byte() = Frame(New SymmetricCrypter(New SymmetricCrypterConfig), New RemoteRequest With {.PrimaryKey = "split"})

        Dim stream As NetworkStream = raw.GetStream()
        ' Writes 10 bytes, then 6 more to finish the 16-byte header, then 20 bytes of body, then
        ' the rest, pausing 200 ms so each piece can arrive on its own.
        stream.Write(framed, 0, 10)
        Thread.Sleep(200)
        stream.Write(framed, 10, 6)
        Thread.Sleep(200)
        stream.Write(framed, 16, 20)
        Thread.Sleep(200)
        stream.Write(framed, 36, framed.Length - 36)

        Assert.True(server.WaitFor(1))
        Assert.Equal("split", server.Received(0).PrimaryKey)
        raw.Close()
        server.Listener.Stop()
    End Sub

    <Fact>
    Public Sub EndsThatBothChangedTheirCipherExchangeObjects()
        Dim config As New SymmetricCrypterConfig With {.CRYPTOGRAPHY_TYPE = CInt(SymmetricCrypter.eCryptAlgorithm.TripleDES), .CRYPTOGRAPHY_KEY_SIZE = 192}
        Dim server As New ServerEnd
        Dim client As New SocketPlus
        Dim answer As RemoteRequest = Nothing
        Dim answered As New ManualResetEvent(False)
        ' Requests that arrive at the client are handed to this method, which records the answer
        ' and signals the event.
        client.SetDisplayObjectMethod(Sub(rr)
                                          answer = rr
                                          answered.Set()
                                      End Sub)
        ' The client changes before it connects, the server end after its connection is made.
        client.ChangeCrypto(config)
        Assert.True(client.ConnectToHost("127.0.0.1", server.Port))
        server.Accept()
        server.Plus.ChangeCrypto(config)

        client.Send_Sync(New RemoteRequest With {.PrimaryKey = "to server"})
        Assert.True(server.WaitFor(1))
        Assert.Equal("to server", server.Received(0).PrimaryKey)
        ' The reply crosses the other way and is decrypted by the client with its changed cipher.
        server.Plus.Send_Sync(New RemoteRequest With {.PrimaryKey = "to client"})
        Assert.True(answered.WaitOne(5000))
        Assert.Equal("to client", answer.PrimaryKey)
        client.Disconnect(True)
        server.Listener.Stop()
    End Sub

    <Fact>
    Public Sub APeerClosingRaisesDisconnected()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim client As New SocketPlus
        Dim disconnected As New ManualResetEvent(False)
        AddHandler client.Disconnected, Sub() disconnected.Set()
        Assert.True(client.ConnectToHost("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port))

        ' The accepted socket is closed at once; the client must raise Disconnected within 5
        ' seconds and then report Connected as False.
        listener.AcceptSocket().Close()
        Assert.True(disconnected.WaitOne(5000))
        Assert.False(client.Connected)
        listener.Stop()
    End Sub

    <Fact>
    Public Sub LoginIsAnsweredByTheServerForTheRightPasswordOnly()
        ' Using disposes the process, so the server is killed even when an assert fails.
        Using server As New AppServerProcess
            Dim good As LoginToken = server.Token("s3cret")
            ' The right password authenticates the token and fills in a non-empty SessionID.
            Assert.True(New LoginHandler().RequestLogin(good, 10))
            Assert.True(good.Authenticated)
            Assert.NotEqual("", good.SessionID)

            Dim bad As LoginToken = server.Token("guess")
            ' A wrong password returns False and leaves Authenticated False.
            Assert.False(New LoginHandler().RequestLogin(bad, 10))
            Assert.False(bad.Authenticated)
        End Using
    End Sub

End Class
