' Signs a user in through a stored procedure and keeps what it returns on the object: account
' fields, a session id, a list of routes and a group permission. A second method changes the
' password by session. Authenticate reads the procedure's result sets strictly in sequence, and
' ValidUser, based on the loaded key, decides whether the session set is read.
Imports Utility

<Serializable()> _
Public Class UserAccount
    Inherits cUserAccount

    Private _SessionID As String
    ''' <summary>
    ''' Gets the first column of every row in the routes result set; nothing here clears it between
    ''' calls.
    ''' </summary>
    Public Routes As New System.Collections.ArrayList
    Private _GroupPermission As String
    Public ReadOnly Property GroupPermission() As String
        Get
            Return _GroupPermission
        End Get
    End Property

    Public ReadOnly Property SessionID() As String
        Get
            Return _SessionID
        End Get
    End Property

    Public Function UpdatePassword(ByVal sessionID As String, ByVal sPassword As String, ByVal LicenseKey As String) As Boolean
        Password = CleanString.SqlText(sPassword, 20)
        Try
            Dim DAC As New DAC
            Dim q As String = "exec usp_UserAccount_UpdatePasswordBySessionID"

            ' Returns the DAC result as is; the warning is logged after the call whether or not it
            ' succeeded, and any exception turns into False.
            Dim bsuccess As Boolean = DAC.execCommand(q, sessionID, sPassword, LicenseKey, "", "")
            GalribexLog.Warn("Updated Password by session")
            Return bsuccess

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Authenticate(ByVal sUserName As String, ByVal sPassword As String, ByVal sIP As String, ByRef ErrorMessage As String, ByVal LicenseKey As String) As Boolean
        UserName = CleanString.SqlText(sUserName, 50)
        Password = CleanString.SqlText(sPassword, 20)
        Try
            Dim DAC As New DAC

            ' Result sets are read in this order: account row, session id, routes, group
            ' permission; Authenticate stays False unless the account row yields a primary key.
            If DAC.execReader("exec usp_Authenticate", UserName, Password, sIP, LicenseKey, "") Then
                DAC.LoadSchema()

                DAC.mdataReader.Read()
                DAC.LoadObject(Me)

                If ValidUser Then
                    DAC.mdataReader.NextResult()
                    DAC.mdataReader.Read()
                    _SessionID = DAC.mdataReader.Item(0).ToString
                    Authenticate = True
                End If

                ' Load Collection here
                If DAC.mdataReader.NextResult Then
                    While DAC.mdataReader.Read
                        Routes.Add(DAC.mdataReader.Item(0).ToString)
                    End While
                End If

                'get Group Permission
                If DAC.mdataReader.NextResult Then
                    While DAC.mdataReader.Read()
                        ' Each row overwrites the previous one, so with several rows the last one
                        ' wins.
                        _GroupPermission = DAC.mdataReader.Item(0).ToString()
                    End While
                End If

                DAC.mdataReader.Close()
            Else
                Return False
            End If

            DAC = Nothing
        Catch ex As Exception
            Try
                ' When the exception has no inner exception, this lookup throws and is swallowed,
                ' leaving ErrorMessage unchanged.
                ErrorMessage = ex.InnerException.Message
            Catch innerEx As Exception
            End Try
            Return False
        End Try
    End Function

    Private ReadOnly Property ValidUser() As Boolean
        Get
            If PrimaryKeyString() = "" Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

End Class
