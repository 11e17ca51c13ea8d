Imports ClientSocketServices
Imports SocketServices

' Logs in to the application server on this machine (port from the command line, user and
' password after it), saves a company, waits for the save's reply (requests go out
' asynchronously, so their order is not kept), retrieves it, sends a reader command and prints
' each reply that comes back.
Module Program

    Sub Main(ByVal args As String())
        Dim token As New LoginToken With {.ServerAddress = "127.0.0.1", .Port = CInt(args(0)),
                                          .UserName = args(1), .Password = args(2)}
        Dim client As New ClientAppServer(token)
        If Not client.Connected Then
            Console.WriteLine("Login refused or server not reached.")
            Return
        End If
        Dim saved As New Threading.ManualResetEvent(False)
        AddHandler client.ReceiveRequest, Sub(rr)
                                              Console.WriteLine("Reply {0}: {1}", rr.Command, rr.TransferObject)
                                              If rr.Command = RemoteRequest.enumCommand.Save Then saved.Set()
                                          End Sub

        client.Save(New ALBEDEX.Company With {.CompanyID = "c9", .Description = "Harbour Gate"})
        saved.WaitOne(5000)
        client.Retrieve("c9", GetType(ALBEDEX.Company))
        client.SendCommand(New QuabeTro.Command_RDR_TempUnlock With {.SPMNumber = 3, .ReaderNumber = 2, .StrikeTime = 5})
        Threading.Thread.Sleep(2000)
        client.Disconnect()
    End Sub

End Module
