Option Strict Off

Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security
Imports System.Security.Cryptography


Public Class SocketPlus
    Implements IDisposable

    ''' <summary>
    ''' 61,440 bytes. This must match SocketStateObject's buffer size, because BeginReceive asks for
    ''' BUFFER_SIZE - offset bytes into that object's buffer.
    ''' </summary>
    Private Const BUFFER_SIZE As Integer = 2048 * 30
    ''' <summary>
    ''' Outgoing frame bodies are written to the socket in chunks of at most 12,288 bytes.
    ''' </summary>
    Private Const BLOCK_SIZE As Integer = 12 * 1024
    Protected mySocket As Socket
    Private buffer() As Byte = New Byte(BUFFER_SIZE - 1) {}
    Private loginString As String

    Public ClientIP As String = ""
    Public SessionID As String
    Private alRoute As New ArrayList

    Public UserInfo As Object
    Public TypeOfSocket As LoginToken.eClientType


    ''' <summary>
    ''' A plain length header is 8 bytes. With encryption on, it travels as a fixed 16-byte
    ''' encrypted package. Both peers must therefore agree on CRYPTOGRAPHY_ON, or the receiver reads
    ''' the wrong number of header bytes.
    ''' </summary>
    Protected Const HeaderLength As Integer = 8
    Protected Const HeaderPackageLength As Integer = HeaderLength * 2
    Protected Const ObjectLengthPosition As Integer = 0

    Public Delegate Sub delDisconnectHandler(ByVal tag As String)
    Public Delegate Sub delPassRequest(ByVal rr As RemoteRequest)
    Public Delegate Sub delPassStream(ByVal ms As MemoryStream)

#Region "CRYPTOGRAPHY"


    ' Declare the Encryptor object used by TransformFinalBlock().
    Private Property Crypto() As SymmetricCrypter
        Get

            ' The crypter is built lazily from the current config. ChangeCrypto rebuilds it at
            ' once.
            If _SymmetricCrypter Is Nothing Then _SymmetricCrypter = New SymmetricCrypter(_CryptoConfig)
            Return _SymmetricCrypter


        End Get
        Set(value As SymmetricCrypter)

        End Set
    End Property

    Private _SymmetricCrypter As SymmetricCrypter
    Private _CryptoConfig As New SymmetricCrypterConfig
    Private _ReceiveState As SocketStateObject
    ''' <summary>
    ''' Replaces the config and rebuilds the crypter. The new config is also forwarded to the
    ''' receive state last given to BeginReceive, so incoming frames are decrypted with the same
    ''' settings. If no receive has started yet, BeginReceive passes the config on later.
    ''' </summary>
    Public Sub ChangeCrypto(ByVal config As SymmetricCrypterConfig)
        _CryptoConfig = config
        _SymmetricCrypter = New SymmetricCrypter(_CryptoConfig)
        If _ReceiveState IsNot Nothing Then _ReceiveState.ChangeCrypto(config)
    End Sub


    Private ReadOnly Property UseEncryption() As Boolean
        Get
            Return _CryptoConfig.CRYPTOGRAPHY_ON
        End Get
    End Property
#End Region

#Region "New"


    Public Sub New()
        mySocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

    End Sub

    Public Sub New(ByVal port As Integer, Optional ByVal sID As String = "")
        SessionID = sID
        mySocket = SocketHelper.NewSocketOnPort(port)
        SetLocalPort()

    End Sub
    'Creating a new client socket on connection
    Public Sub New(ByVal connectedSocket As Socket, ByRef del As delPassRequest)
        ' Server side: wraps an accepted connection, starts reading from it, and sends each
        ' decoded request to del. Any failure is only logged, leaving the object unconnected.
        InitLogging()
        Try
            callPassRequest = del
            Log.Info("Creating new socket..")
            ' The state object's constructor opens its own fresh socket, which is replaced on the
            ' next line by the accepted one.
            Dim stateObj As New SocketStateObject(AddressOf ReceiveStream)
            stateObj.Socket = connectedSocket
            mySocket = stateObj.Socket
            SetLocalPort()

            ' ClientIP becomes the remote endpoint's "address:port" text.
            ClientIP = stateObj.SetRemoteEndpoint()
            Log.Info("ClientIP is " & ClientIP & ".  Connect to local port " & stateObj.Socket.LocalEndPoint.ToString)


            Log.Info("BeginReceive is starting...")
            BeginReceive(stateObj)
        Catch ex As Exception
            Log.Error("SocketServices.New: " & ex.ToString)
        End Try

    End Sub


#End Region

    ''' <summary>
    ''' Points TracerX's binary and text logs at a Logs folder beside the executable and returns
    ''' whether the binary log opened. It is shared, yet reruns for every accepted connection.
    ''' </summary>
    Private Shared Function InitLogging() As Boolean
        TracerX.Logger.StandardData.BinaryFileTraceLevel = TracerX.TraceLevel.Verbose
        TracerX.Logger.FileLogging.Directory = "%EXEDIR%\Logs"
        TracerX.Logger.TextFileLogging.Directory = "%EXEDIR%\Logs"
        Log.BinaryFile.Name = "SocketServices"
        Return TracerX.Logger.DefaultBinaryFile.Open
    End Function

#Region "Receive"

    ''' <summary>
    ''' SocketStateObject calls this with one complete, decrypted frame body. The stream is rewound
    ''' because decrypted streams arrive positioned at their end.
    ''' </summary>
    Private Sub ReceiveStream(ByVal ms As MemoryStream)
        Try

            ' Setting Binder routes type resolution during deserialization through RequestBinder.
            Dim BinFor As New BinaryFormatter With {.Binder = New RequestBinder}
            ms.Position = 0
            Dim rRequest As Object
            rRequest = BinFor.Deserialize(ms)

            ' These assignments are late bound under Option Strict Off. The deserialized object
            ' must expose clientip, sessionid and tag members, otherwise the exception is logged
            ' and the request dropped.
            rRequest.clientip = ClientIP
            rRequest.sessionid = Me.SessionID
            rRequest.tag = Me.Tag
            ' BeginInvoke runs the handler on the thread pool, so the receive thread returns to
            ' parsing without waiting. An unset callPassRequest ends in the catch.
            callPassRequest.BeginInvoke(rRequest, Nothing, Nothing)

        Catch ex As Exception
            Log.Error("SocketPlus.ReceiveStream: " & ex.ToString)

        End Try
    End Sub
#End Region

#Region "Set and Reset Events"

    Public Event Disconnected()
    Public Event LogMessage(ByVal msg As String)

    Public Connected As Boolean = False

    ''' <summary>
    ''' Acts only while Connected is True and clears it first, so repeated failures notify once. The
    ''' handler receives Tag asynchronously, and an unset handler's exception is swallowed.
    ''' Disconnected is raised after that.
    ''' </summary>
    Public Sub RaiseEvent_Disconnect()
        If Connected Then
            Connected = False
            Try
                _disconnectHandler.BeginInvoke(Tag, Nothing, Nothing)
            Catch ex As Exception

            End Try
            RaiseEvent Disconnected()
        End If
    End Sub

    ''' <summary>
    ''' Duplicates are stored as given; the result is always True.
    ''' </summary>
    Public Function AddRoute(ByVal routeID As String) As Boolean

        alRoute.Add(routeID)

        Return True

    End Function
    ''' <summary>
    ''' With no routes added, IsInRoute("") is True and IsInRoute("A") is False. Once any route
    ''' exists, "" matches only if "" itself was added.
    ''' </summary>
    Public Function IsInRoute(ByVal routeID As String) As Boolean
        If alRoute.Contains(routeID) Then
            Return True
        ElseIf alRoute.Count = 0 And routeID = "" Then
            Return True
        Else
            Return False

        End If
    End Function
#End Region

#Region "Port"

    Private Sub SetLocalPort()

        ' The cast assumes LocalEndPoint is an IPEndPoint.
        Dim ep As IPEndPoint = mySocket.LocalEndPoint
        mLocalPort = ep.Port

    End Sub

    Private mLocalPort As Integer
    Public ReadOnly Property LocalPort() As Integer
        Get
            Return mLocalPort
        End Get
    End Property
    Private mLastPingTime As DateTime
    Public Property LastPingTime() As DateTime
        Get
            Return mLastPingTime
        End Get
        Set(ByVal Value As DateTime)
            mLastPingTime = Value
        End Set
    End Property

#End Region

#Region "Connect"
    Public RemoteEndpoint As IPEndPoint
    ''' <summary>
    ''' Each instance gets a new GUID string. It identifies this socket to the disconnect handler
    ''' and is stamped on every received request.
    ''' </summary>
    Public Tag As String = Guid.NewGuid.ToString

    ''' <summary>
    ''' Completes the single accept started by ListenForConnection and begins reading. mySocket then
    ''' holds the accepted connection, so the listener is no longer referenced and no further accept
    ''' is issued.
    ''' </summary>
    Public Sub AcceptHandler(ByVal ar As IAsyncResult)

        Try

            Dim state As New SocketStateObject(AddressOf ReceiveStream)
            state.Socket = mySocket.EndAccept(ar)

            BeginReceive(state)
            mySocket = state.Socket

        Catch ex As Exception
            Log.Error("SocketPlus.AcceptHandler: " & ex.ToString)
            RaiseEvent_Disconnect()

        End Try

    End Sub

    Public Sub ListenForConnection()

        Try

            ' Start listening for connections.
            ' Accept a incoming connection.
            mySocket.Listen(1)
            ' The backlog is 1, and only one BeginAccept is issued per call.
            mySocket.BeginAccept(New AsyncCallback(AddressOf AcceptHandler), Nothing)
        Catch ex As Exception
            Log.Error("SocketPlus.ListenForConnection: " & ex.ToString)
        End Try

    End Sub
#End Region

#Region "Send"

    Private callPassRequest As delPassRequest

    Public Sub SetDisplayObjectMethod(ByRef del As delPassRequest)
        callPassRequest = del
    End Sub
    ''' <summary>
    ''' Starts an asynchronous read placed after the offset bytes already held, so a partial header
    ''' or frame kept from the last read is extended rather than overwritten. For example, offset 5
    ''' reads up to 61,435 bytes starting at index 5. A state seen for the first time becomes
    ''' _ReceiveState and receives the current crypto config. Connected becomes True only once the
    ''' read is started.
    ''' </summary>
    Private Function BeginReceive(ByRef state As SocketStateObject, Optional ByVal offset As Integer = 0) As Boolean

        Try
            If state IsNot _ReceiveState Then
                _ReceiveState = state
                state.ChangeCrypto(_CryptoConfig)
            End If
            state.Socket.BeginReceive(state.buffer, offset, BUFFER_SIZE - offset, 0, New AsyncCallback(AddressOf ReceiveCallback), state)
            Connected = True
            Return True
        Catch ex As SocketException
            Connected = False
            Log.Error("SocketPlus.BeginReceive.SocketException : " & ex.ToString)
            Return False
        Catch ex As Exception
            Connected = False
            Log.Error("SocketPlus.BeginReceive : " & ex.ToString)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Client side: connects synchronously on a fresh state object's socket and starts reading. It
    ''' returns BeginReceive's result, and that socket becomes mySocket.
    ''' </summary>
    Public Function ConnectToHost(ByVal serverName As String, ByVal port As Integer) As Boolean

        Try
            Log.Info("SocketPlus.ConnectToHost serverName=" & serverName & " port=" & port)


            Dim state As New SocketStateObject(AddressOf ReceiveStream)
            state.Socket.Connect(serverName, port)
            ConnectToHost = BeginReceive(state)
            mySocket = state.Socket

        Catch ex As Exception
            ConnectToHost = False
            Log.Error("SocketPlus.ConnectToHost : " & ex.ToString)

        End Try

    End Function

    ''' <summary>
    ''' Completes an asynchronous connect whose AsyncState is the SocketStateObject, then starts
    ''' reading. A failure is logged and Dispose is called.
    ''' </summary>
    Private Sub ConnectCallback(ByVal ar As IAsyncResult)

        Try
            Dim state As SocketStateObject = CType(ar.AsyncState, SocketStateObject)
            ' Complete the connection.
            state.Socket.EndConnect(ar)

            BeginReceive(state)
        Catch ex As Exception
            Log.Error("SocketPlus.ConnectCallback : " & ex.ToString)

            Log.Info("ConnectCallback: Disconnecting socket..")
            Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Pushes the whole serialized stream through a CryptoStream. FlushFinalBlock writes the final
    ''' padded block; without it, the tail of the data would be missing. The result is positioned at
    ''' its end. On failure it is Nothing, which makes Send_Sync's catch return False.
    ''' </summary>
    Private Function Encrypt(ByVal objectStream As System.IO.MemoryStream) As System.IO.MemoryStream

        Try


            Dim outStream As New MemoryStream
            Dim encStream As New CryptoStream(outStream, Crypto.Encryptor, CryptoStreamMode.Write)

            objectStream.WriteTo(encStream)
            encStream.FlushFinalBlock()

            Return outStream

        Catch ex As Exception
            Log.Error("SocketPlus.Encrypt : " & ex.ToString)

        End Try

        Return Nothing
    End Function

    Public Function Send_Sync(ByVal objectToSend As Object) As Boolean

        ' Locking mySocket stops concurrent Send_Async calls from interleaving one frame's header
        ' and body with another's.
        SyncLock mySocket
            Try
                Dim BinFor As New BinaryFormatter

                Dim MemStream As New MemoryStream
                MemStream.Position = 0
                BinFor.Serialize(MemStream, objectToSend)


                If UseEncryption Then
                    Dim encStream = Encrypt(MemStream)

                    ' Copy the length into the 8 bytes of the header
                    Dim header(HeaderLength - 1) As Byte
                    ' The value is a Long, so GetBytes gives exactly the 8 header bytes. It is the
                    ' encrypted body length, which is what the receiver must cut from its buffer
                    ' before decrypting.
                    Dim headerLengthBytes As Byte() = BitConverter.GetBytes(encStream.Length)
                    Array.Copy(headerLengthBytes, 0, header, 0, headerLengthBytes.Length)

                    Dim headerEncrypted(HeaderPackageLength - 1) As Byte

                    ' The header is encrypted on its own and copied into a 16-byte package. The
                    ' encrypted result must not exceed 16 bytes, because the receiver always takes
                    ' exactly HeaderPackageLength bytes and decrypts them in one
                    ' TransformFinalBlock.
                    Dim headerLengthEncryptedBytes = Crypto.Encryptor.TransformFinalBlock(header, 0, HeaderLength)
                    Dim headerLengthEncryptedBytesLength As Integer = headerLengthEncryptedBytes.Length
                    Array.Copy(headerLengthEncryptedBytes, headerEncrypted, headerLengthEncryptedBytesLength)

                    If mySocket.Connected Then
                        mySocket.Send(headerEncrypted, 0, HeaderPackageLength, SocketFlags.None)


                        ' Encrypt leaves the stream at its end, so it is rewound before chunking.
                        ' A 30,000-byte body goes out as 12,288, 12,288 and 5,424 bytes.
                        encStream.Position = 0
                        Dim recBytes As Integer = 0
                        Dim b((BLOCK_SIZE) - 1) As Byte
                        Do While encStream.Position < encStream.Length
                            recBytes = encStream.Read(b, 0, BLOCK_SIZE)
                            mySocket.Send(b, 0, recBytes, SocketFlags.None)

                        Loop

                    End If
                Else
                    ' Copy the length into the 8 bytes of the header
                    Dim header(HeaderLength - 1) As Byte
                    ' In plain mode the 8 length bytes are sent as they are.
                    Array.Copy(BitConverter.GetBytes(MemStream.Length), 0, header, 0, HeaderLength)


                    If mySocket.Connected Then
                        mySocket.Send(header, 0, HeaderLength, SocketFlags.None)


                        ' Serialize leaves MemStream at its end; rewinding makes the loop send the
                        ' body from its first byte.
                        MemStream.Position = 0
                        Dim recBytes As Integer = 0
                        Dim b((BLOCK_SIZE) - 1) As Byte
                        Do While MemStream.Position < MemStream.Length
                            recBytes = MemStream.Read(b, 0, BLOCK_SIZE)
                            mySocket.Send(b, 0, recBytes, SocketFlags.None)

                        Loop

                    End If
                End If


            Catch ex As Exception

                Log.Error("SocketPlus.Send_Sync : " & ex.ToString)
                If Not objectToSend Is Nothing Then
                    Log.Error("SocketPlus.Send_Sync Object: " & objectToSend.ToString)

                    ' TransferObject is read late bound, and only for RemoteRequest objects.
                    If TypeOf (objectToSend) Is RemoteRequest Then
                        If objectToSend.TransferObject IsNot Nothing Then
                            Log.Error("SocketPlus.Send_Sync TransferObject: " & objectToSend.TransferObject.ToString)
                        End If

                    End If

                End If
                Return False
            End Try
            Return True

        End SyncLock


    End Function
    Private Delegate Function delSendAsync(ByVal obj As Object) As Boolean

    ''' <summary>
    ''' Runs Send_Sync on a thread-pool thread via delegate BeginInvoke and returns True at once.
    ''' The send's real outcome never reaches the caller.
    ''' </summary>
    Public Function Send_Async(ByVal obj As Object) As Boolean
        Dim del As New delSendAsync(AddressOf Send_Sync)

        del.BeginInvoke(obj, Nothing, Nothing)

        Return True
    End Function



#End Region

#Region "Receive"


    Private _disconnectHandler As delDisconnectHandler
    Public Sub SetDisconnectHandler(ByVal del As delDisconnectHandler)
        _disconnectHandler = del

    End Sub
    ''' <summary>
    ''' The state object parses each completed read and returns how many unconsumed bytes now sit at
    ''' its buffer's start. The next read starts right after them, keeping the loop alive. A
    ''' zero-byte read or any other error ends the loop through the catch.
    ''' </summary>
    Private Sub ReceiveCallback(ByVal ar As IAsyncResult)
        If Not mySocket Is Nothing Then
            Try

                ' Retrieve the state object and the handler socket
                ' from the asynchronous state object.
                Dim state As SocketStateObject = CType(ar.AsyncState, SocketStateObject)
                Dim bytesRead As Integer = state.EndReceive(ar)

                BeginReceive(state, bytesRead)

            Catch ex As Exception
                ' Notification comes first, so it happens even for errors that are not logged.
                RaiseEvent_Disconnect()

                ' The two listed HResult values pass silently; any other error is logged with its
                ' HResult.
                Select Case ex.HResult
                    Case &H80004005, &H80131622
                    Case Else
                        Log.Error("SocketPlus.ReceiveCallback : " & ex.ToString)

                        Log.Error("SocketPlus.ReceiveCallback. Error Number was : " & ex.HResult)

                End Select

            End Try
        End If
    End Sub


    ''' <summary>
    ''' Optionally shuts down both directions, then closes and disposes the socket, logging any
    ''' failure. Connected and Disconnected are left to RaiseEvent_Disconnect.
    ''' </summary>
    Public Sub Disconnect(Optional ByVal bShutdownSocket As Boolean = False)
        Try

            If bShutdownSocket = True Then

                Try
                    Log.Info("SocketPlus.Disconnect:  Shutting down socket....")

                    mySocket.Shutdown(SocketShutdown.Both)

                Catch ex As Exception
                    Log.Error("SocketPlus.Disconnect : " & ex.ToString)
                End Try
            End If

            Log.Info("SocketPlus.Disconnect:  Closing socket....")
            mySocket.Close()
            Log.Info("SocketPlus.Disconnect:  Socket Closed.")

            Log.Info("SocketPlus.Disconnect:  Disposing of Socket.")
            mySocket.Dispose()
            Log.Info("SocketPlus.Disconnect:  Socket Disposed.")

        Catch ex As Exception
            Log.Error("SocketPlus.Disconnect : " & ex.ToString)

        End Try


    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose


    End Sub

#End Region


End Class


''' <summary>
''' Holds one connection's receive buffer and splits the byte stream into frames: a length header (8
''' bytes, or 16 when encrypted) followed by that many body bytes. Each body is decrypted when
''' needed and passed to callPassStream. A body larger than the buffer's remaining space is
''' collected across reads in a separate MemoryStream.
''' </summary>
Public Class SocketStateObject

    ' Size of receive buffer.
    Private Const BUFFER_SIZE As Integer = 2048 * 30
    Private Const BLOCK_SIZE As Integer = 12 * 1024

    ' Client socket.
    Private _Socket As Socket
    ' Receive buffer.
    Public buffer(BUFFER_SIZE - 1) As Byte

    Public RemoteEndpoint As IPEndPoint
    Public ClientIP As String = Nothing

    Private cryptConfig As New SymmetricCrypterConfig

    ' Create a MemoryStream to accumulate the data bytes.
    Private LargeObjectBuffer As MemoryStream
    ''' <summary>
    ''' IsLargeObject stays True while an oversized body is being collected; LargeObjectBytesWritten
    ''' counts its bytes so far.
    ''' </summary>
    Private IsLargeObject As Boolean = False
    Private LargeObjectBytesWritten As Integer = 0

    Protected Const HeaderLength As Integer = 8
    Protected Const HeaderPackageLength As Integer = HeaderLength * 2
    Protected Const ObjectLengthPosition As Integer = 0

    ''' <summary>
    ''' This is the current frame's body length; 0 means no header is pending. A zero-length frame's
    ''' header is therefore consumed, but its empty body is never passed on.
    ''' </summary>
    Protected LengthSerializedObject As Long = 0
    ''' <summary>
    ''' Offset is the count of valid bytes in buffer and the position where the next receive writes.
    ''' </summary>
    Private Offset As Integer = 0


    ''' <summary>
    ''' IndexStart is the current frame's first body byte. IndexStop is just past the frame, where
    ''' the next header starts.
    ''' </summary>
    Private IndexStart As Integer = 0
    Private IndexStop As Integer = 0

    Private BLOCK_OFFSET As Integer = BLOCK_SIZE + HeaderLength

    Private callPassStream As SocketPlus.delPassStream

#Region "CRYPTOGRAPHY"
    Private _CryptoConfig As New SymmetricCrypterConfig
    Public Sub ChangeCrypto(ByVal config As SymmetricCrypterConfig)
        _CryptoConfig = config
        _SymmetricCrypter = New SymmetricCrypter(_CryptoConfig)
    End Sub
    Private _SymmetricCrypter As SymmetricCrypter
    Private Property Crypto() As SymmetricCrypter
        Get

            If _SymmetricCrypter Is Nothing Then _SymmetricCrypter = New SymmetricCrypter(_CryptoConfig)
            Return _SymmetricCrypter


        End Get
        Set(value As SymmetricCrypter)

        End Set
    End Property

    Private ReadOnly Property UseEncryption() As Boolean
        Get
            Return _CryptoConfig.CRYPTOGRAPHY_ON
        End Get
    End Property
#End Region


    Public Function SetRemoteEndpoint() As String

        RemoteEndpoint = New IPEndPoint(CType(_Socket.RemoteEndPoint, IPEndPoint).Address, CType(_Socket.RemoteEndPoint, IPEndPoint).Port)
        Return RemoteEndpoint.ToString

    End Function

    ''' <summary>
    ''' The constructor opens a new IPv4 TCP socket, which callers may replace through Socket.
    ''' </summary>
    Public Sub New(ByRef del As SocketPlus.delPassStream)

        callPassStream = del

        Socket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

    End Sub

    Public Property Socket() As Socket
        Get
            Return _Socket

        End Get
        Set(ByVal Value As Socket)
            _Socket = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the header at IndexStop. When encrypted, the 16-byte package is decrypted and its
    ''' first 8 bytes give the length. The body starts 16 bytes (or 8 in plain mode) after the
    ''' header; a plain header at 28 gives IndexStart 36.
    ''' </summary>
    Private Sub SetLength()

        If UseEncryption Then
            Dim LengthPackage(HeaderPackageLength - 1) As Byte
            Array.Copy(buffer, IndexStop, LengthPackage, 0, HeaderPackageLength)

            Dim decLengthPackage = Crypto.Decryptor.TransformFinalBlock(LengthPackage, 0, HeaderPackageLength)

            LengthSerializedObject = BitConverter.ToInt64(decLengthPackage, ObjectLengthPosition)
            IndexStart = IndexStop + HeaderPackageLength
        Else
            Dim LengthPackage(HeaderLength - 1) As Byte
            Array.Copy(buffer, IndexStop, LengthPackage, 0, HeaderLength)

            LengthSerializedObject = BitConverter.ToInt64(LengthPackage, ObjectLengthPosition)
            IndexStart = IndexStop + HeaderLength
        End If

    End Sub

    Private Function LengthIsSet() As Boolean
        Return If(LengthSerializedObject > 0, True, False)
    End Function

    Private Sub ClearLength()
        LengthSerializedObject = 0
    End Sub

    Private Sub ResetBuffer()

        Offset = 0
        IndexStart = 0
        IndexStop = 0

    End Sub

    ''' <summary>
    ''' True once a whole header sits after the last frame. In plain mode with IndexStop 28, this
    ''' needs Offset of at least 36.
    ''' </summary>
    Private Function HeaderIsComplete() As Boolean

        Return If(Offset >= IndexStop + If(UseEncryption, HeaderPackageLength, HeaderLength), True, False)

    End Function

    ''' <summary>
    ''' Room from body start to buffer end decides whether a body fits. A plain header at 0 leaves
    ''' 61,432 bytes.
    ''' </summary>
    Private Function BufferBytesAvailable() As Integer

        Return BUFFER_SIZE - IndexStart

    End Function

    Private Function LargeObjectBytesNeeded() As Integer
        Return LengthSerializedObject - LargeObjectBytesWritten
    End Function

    ''' <summary>
    ''' The MemoryStream argument is only an initial capacity. Body bytes already in the buffer are
    ''' copied in at once.
    ''' </summary>
    Private Sub NewLargeObject()


        IsLargeObject = True

        LargeObjectBuffer = New MemoryStream(LengthSerializedObject - 1)
        LargeObjectBytesWritten = 0

        CopyBufferToLargeObject()


    End Sub

    ''' <summary>
    ''' Moves Offset - IndexStart bytes into LargeObjectBuffer, capped at what the object still
    ''' needs. When the object is complete, it is decrypted if needed, passed on, and the state
    ''' cleared. Bytes past the object start the next header, so IndexStop marks the cut; otherwise
    ''' the buffer is emptied. If 1,000 bytes are needed and 1,200 arrive, 1,000 are copied and
    ''' IndexStop becomes 1,000.
    ''' </summary>
    Private Sub CopyBufferToLargeObject()

        Dim bExitStream = False


        Dim offsetCopyStart As Integer = Offset - IndexStart

        If offsetCopyStart > LengthSerializedObject - LargeObjectBytesWritten Then
            offsetCopyStart = LengthSerializedObject - LargeObjectBytesWritten
            bExitStream = True
        End If

        Dim b((offsetCopyStart) - 1) As Byte
        ' Write big object
        Array.Copy(buffer, IndexStart, b, 0, offsetCopyStart)
        LargeObjectBuffer.Write(b, 0, offsetCopyStart)

        LargeObjectBytesWritten = LargeObjectBytesWritten + offsetCopyStart

        If LargeObjectBytesNeeded() <= 0 Then

            Dim decMemStream As MemoryStream
            If UseEncryption Then
                decMemStream = DecryptLargeObject()
            Else
                decMemStream = New MemoryStream(LargeObjectBuffer.ToArray)

            End If


            callPassStream.Invoke(decMemStream)

            ClearLength()
            IsLargeObject = False

        End If

        If bExitStream Then
            IndexStop = offsetCopyStart
        Else
            ResetBuffer()

        End If
    End Sub

    ''' <summary>
    ''' Called once per completed read. It adds bytesRead to Offset, feeds any large object in
    ''' progress, parses every whole frame present and compacts the leftover. It returns the new
    ''' Offset, which ReceiveCallback uses as the next read offset.
    ''' </summary>
    Public Function EndReceive(ByRef ar As IAsyncResult) As Integer
        Try
            If Socket IsNot Nothing Then
                Dim bytesRead As Integer = Socket.EndReceive(ar)
                ' No bytes means the peer has closed: the caller's catch ends the loop and raises Disconnected.
                If bytesRead = 0 Then Throw New SocketException(CInt(SocketError.ConnectionReset))
                Offset += bytesRead


                If IsLargeObject Then
                    CopyBufferToLargeObject()

                End If

                ' Plain example with 33 bytes read (an 8-byte header for a 20-byte body, the body,
                ' then 5 header bytes): IndexStart becomes 8 and IndexStop 28, and bytes 8–27 are
                ' passed on. The loop stops because 33 < 36. The 5 leftover bytes move to the
                ' start, giving Offset 5, and 5 is returned.
                Do
                    If Not LengthIsSet() And HeaderIsComplete() Then

                        SetLength()

                        ' The body will not fit, so the buffer is drained into large-object mode.
                        ' Returning 0 restarts reading at the buffer's start, matching the emptied
                        ' buffer.
                        If LengthSerializedObject > BufferBytesAvailable() Then
                            NewLargeObject()

                            Return New Integer

                        End If

                        IndexStop = IndexStart + LengthSerializedObject
                    End If


                    ' The frame is complete once bytes up to IndexStop have arrived.
                    If LengthIsSet() And Offset >= IndexStop And Offset > 0 Then

                        Dim objBuffer(LengthSerializedObject - 1) As Byte
                        Array.Copy(buffer, IndexStart, objBuffer, 0, LengthSerializedObject)

                        Dim decMemStream As MemoryStream
                        If UseEncryption Then
                            decMemStream = DecryptBuffer(objBuffer)

                        Else
                            decMemStream = New MemoryStream(objBuffer)
                        End If


                        callPassStream.Invoke(decMemStream)

                        ClearLength()

                    End If

                Loop While Not LengthIsSet() And HeaderIsComplete()

                If IndexStop = Offset Then
                    ' Every byte was consumed, so all indices return to 0.
                    ResetBuffer()
                Else
                    ' The unread tail (a cut header, or a frame still coming in) moves to the
                    ' buffer's start, so the next receive has room.
                    Dim tailStart As Integer = If(LengthIsSet(), IndexStart, IndexStop)
                    Array.Copy(buffer, tailStart, buffer, 0, Offset - tailStart)
                    Offset -= tailStart
                    IndexStart -= tailStart
                    IndexStop -= tailStart
                End If

            Else
                Return 0
            End If

        Catch ex As Exception

            ' Rethrowing makes ReceiveCallback's catch raise the disconnect.
            Throw ex
        End Try

        Return Offset
    End Function
    ''' <summary>
    ''' Decrypts one frame body by writing it through a CryptoStream; FlushFinalBlock processes the
    ''' last block. The result is left at its end for ReceiveStream to rewind. Errors are logged and
    ''' rethrown through EndReceive.
    ''' </summary>
    Private Function DecryptBuffer(ByVal objBuffer() As Byte) As MemoryStream

        Try
            Dim streamEncryptedobj As New MemoryStream(objBuffer)

            Dim streamdecryptedObject As New MemoryStream

            Dim MyCryptoStream As CryptoStream = New CryptoStream(streamdecryptedObject, Crypto.Decryptor, CryptoStreamMode.Write)
            streamEncryptedobj.WriteTo(MyCryptoStream)
            MyCryptoStream.FlushFinalBlock()

            Return streamdecryptedObject


        Catch ex As Exception
            Log.Error("SocketStateObject.DecryptBuffer : " & ex.Message)

            Throw ex

        End Try

    End Function
    ''' <summary>
    ''' Same as DecryptBuffer but for the collected large object. On failure it returns Nothing,
    ''' which is still passed to callPassStream, where ReceiveStream's catch logs the failure.
    ''' </summary>
    Private Function DecryptLargeObject() As MemoryStream



        Try
            Dim streamEncryptedobj As New MemoryStream(LargeObjectBuffer.ToArray)

            Dim streamdecryptedObject As New MemoryStream

            Dim MyCryptoStream As CryptoStream = New CryptoStream(streamdecryptedObject, Crypto.Decryptor, CryptoStreamMode.Write)
            streamEncryptedobj.WriteTo(MyCryptoStream)
            MyCryptoStream.FlushFinalBlock()

            Return streamdecryptedObject

        Catch ex As Exception
            Log.Error("SocketStateObject.DecryptLargeObject : " & ex.Message)

        End Try

        Return Nothing
    End Function

End Class
