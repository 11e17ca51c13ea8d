Imports System.Threading
Imports ALBEDEX
Imports ClientSocketServices
Imports SocketServices
Imports Xunit

''' <summary>ClientAppServer against the application server stand-in.</summary>
Public Class ClientAppServerTests

    ''' <summary>A client with its replies, as ReceiveRequest hands them on.</summary>
    Private Class Client
        Public ReadOnly App As ClientAppServer
        ''' <summary>
        ''' Locked because ReceiveRequest is raised on a thread other than the test's.
        ''' </summary>
        Private ReadOnly mReplies As New List(Of RemoteRequest)

        Public Sub New(ByVal token As LoginToken)
            App = New ClientAppServer(token)
            AddHandler App.ReceiveRequest, Sub(rr)
                                               SyncLock mReplies
                                                   mReplies.Add(rr)
                                               End SyncLock
                                           End Sub
        End Sub

        ''' <summary>The first reply that matches, waiting up to ten seconds.</summary>
        Public Function Reply(ByVal match As Func(Of RemoteRequest, Boolean)) As RemoteRequest
            ' Polls 100 times at 100 ms, about ten seconds, and releases the lock while sleeping
            ' so the handler can add replies. It returns Nothing on timeout, which Assert.NotNull
            ' reports. Matches are never removed, so an earlier reply can satisfy a later call.
            For i As Integer = 1 To 100
                SyncLock mReplies
                    Dim found As RemoteRequest = mReplies.FirstOrDefault(match)
                    If found IsNot Nothing Then Return found
                End SyncLock
                Thread.Sleep(100)
            Next
            Return Nothing
        End Function
    End Class

    <Fact>
    Public Sub LoginConnectsOnlyWithTheRightPassword()
        Using server As New AppServerProcess
            Dim refused As New ClientAppServer(server.Token("guess"))
            ' A token with the wrong password leaves the client unconnected right after
            ' construction.
            Assert.False(refused.Connected)

            Dim client As New Client(server.Token("s3cret"))
            Assert.True(client.App.Connected)
            ' The server's Ping carries a key that ValidateClientKey checks against this client's
            ' key.
            Assert.NotNull(client.Reply(Function(r) r.Command = RemoteRequest.enumCommand.Ping AndAlso r.ValidateClientKey(client.App.GetClientKey())))
            Assert.True(client.App.Login(True))
            client.App.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub SavedObjectComesBackOnRetrieve()
        Using server As New AppServerProcess
            Dim client As New Client(server.Token("s3cret"))
            client.App.Save(New Company With {.CompanyID = "c9", .Description = "Harbour Gate"})
            ' Waiting for the Save reply before Retrieve ensures the object is stored first.
            Assert.NotNull(client.Reply(Function(r) r.Command = RemoteRequest.enumCommand.Save))
            client.App.Retrieve("c9", GetType(Company))

            ' The retrieve comes back as a Retrieve_Light reply with the Company in
            ' TransferObject.
            Dim answer As RemoteRequest = client.Reply(Function(r) r.Command = RemoteRequest.enumCommand.Retrieve_Light)
            Assert.Equal("Harbour Gate", CType(answer.TransferObject, Company).Description)
            Assert.True(answer.CompleteTime >= answer.StartTime)
            client.App.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub CommandsReachTheServerAsTheRequestTheyMapTo()
        Using server As New AppServerProcess
            Dim client As New Client(server.Token("s3cret"))
            client.App.SendCommand(New QuabeTro.Command_DownloadCardsAll)
            client.App.SendCommand(New QuabeTro.Command_RDR_TempUnlock With {.SPMNumber = 3, .ReaderNumber = 2})

            ' DownloadCardsAll travels as its own typed object under its own command.
            Assert.IsType(Of QuabeTro.Command_DownloadCardsAll)(client.Reply(Function(r) r.Command = RemoteRequest.enumCommand.DownloadCardsAll).TransferObject)
            Dim plain As RemoteRequest = client.Reply(Function(r) r.Command = RemoteRequest.enumCommand.CommanderAppCom)
            ' The temp unlock instead goes as CommanderAppCom text, with SPMNumber 3 and
            ' ReaderNumber 2 right after the leading code.
            Assert.Equal("311 3 2 0 0 0 0", plain.TransferObject.ToString())
            client.App.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub AServerThatGoesAwayAndComesBackIsReconnectedAndSentToOnce()
        ' The client outlives the first server. ConnectChangeEvent with False signals the loss,
        ' which is awaited for up to ten seconds.
        Dim client As Client
        Dim lost As New ManualResetEvent(False)
        Dim port As Integer
        Using server As New AppServerProcess
            port = server.Port
            client = New Client(server.Token("s3cret"))
            AddHandler client.App.ConnectChangeEvent, Sub(state) If Not state Then lost.Set()
        End Using
        Assert.True(lost.WaitOne(10000))
        Assert.False(client.App.Connected)

        ' A new server on the same port, so the client's saved endpoint reaches it.
        Using server As New AppServerProcess(port)
            ' Sending while disconnected is expected to reconnect and deliver, and the reply
            ' arrives on the same client.
            client.App.SendCommand(New QuabeTro.Command_RDR_TempUnlock With {.SPMNumber = 3, .ReaderNumber = 2})
            Assert.NotNull(client.Reply(Function(r) r.Command = RemoteRequest.enumCommand.CommanderAppCom))
            Assert.True(client.App.Connected)
            ' After a second's grace, the server's log must hold exactly one CommanderAppCom line,
            ' so the command was delivered once and not repeated. Lines is locked because the
            ' server process appends to it on another thread.
            Thread.Sleep(1000)
            SyncLock server.Lines
                Assert.Equal(1, server.Lines.Where(Function(l) l.StartsWith("CommanderAppCom")).Count())
            End SyncLock
            client.App.Disconnect()
        End Using
    End Sub

End Class
