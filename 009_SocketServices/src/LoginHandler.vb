Imports System.Threading

''' <summary>Asks the application server whether a login token is good.</summary>
Public Class LoginHandler

    Private ReadOnly mAnswered As New ManualResetEvent(False)
    Private mAnswer As LoginToken

    ''' <summary>
    ''' Sends the token, inside a RemoteRequest, to the server it names and waits up to the given
    ''' seconds for the answer. The token takes the answer's Authenticated and SessionID; no
    ''' answer in time leaves it not authenticated.
    ''' </summary>
    Public Function RequestLogin(ByVal token As LoginToken, ByVal timeoutSeconds As Integer) As Boolean
        Dim link As New SocketPlus
        Try
            link.SetDisplayObjectMethod(AddressOf ReceiveAnswer)
            If Not link.ConnectToHost(token.ServerAddress, token.Port) Then Return False
            link.Send_Sync(New RemoteRequest With {.TransferObject = token, .StrongType = GetType(LoginToken), .ClientType = token.ClientType})
            If mAnswered.WaitOne(timeoutSeconds * 1000) AndAlso mAnswer IsNot Nothing Then
                token.Authenticated = mAnswer.Authenticated
                token.SessionID = mAnswer.SessionID
            End If
            Return token.Authenticated
        Catch ex As Exception
            Log.Error("LoginHandler.RequestLogin: " & ex.ToString)
            Return False
        Finally
            link.Disconnect(True)
        End Try
    End Function

    Private Sub ReceiveAnswer(ByVal rr As RemoteRequest)
        mAnswer = TryCast(rr.TransferObject, LoginToken)
        mAnswered.Set()
    End Sub

End Class
