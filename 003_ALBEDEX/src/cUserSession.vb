' Records one session of a user account: its key, the account ID, start and end times, and the
' IPAdress text. Each setter writes into a private data structure and sets the inherited dirty
' flag only when the value changes. GetByKeyWithChildren reads a single row through a stored
' procedure into this object. ParamString passes all five values to the base class, and
' NewPrimaryKey gives the session a GUID key.
Imports System
Imports System.Data
Imports System.Data.OleDb


<Serializable()> _
Public Class cUserSession
    Inherits ObjectBase

    Private msData As sUserSession

    Public Sub New()
        msData = New sUserSession
        mClassName = "UserSession"
    End Sub

    Public Sub New(ByVal sData As sUserSession)
        msData = sData
        mClassName = "UserSession"
    End Sub

    Public Sub New(ByVal reader As IDataReader)

    End Sub
    
    Public Property UserSessionID() As String
        Get
            Return msData.UserSessionID
        End Get
        Set
            If msData.UserSessionID <> Value Then
                msData.UserSessionID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UserAccountID() As String
        Get
            Return msData.UserAccountID
        End Get
        Set
            ' Nothing and "" are equal under this comparison, so switching between them is not
            ' counted as a change.
            If msData.UserAccountID <> Value Then
                msData.UserAccountID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property StartTime() As Date
        Get
            Return msData.StartTime
        End Get
        Set
            ' An unset Date is midnight on 1 January of year 1, so writing that same value to a
            ' new session leaves it clean, while any other time sets the dirty flag.
            If msData.StartTime <> Value Then
                msData.StartTime = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property EndTime() As Date
        Get
            Return msData.EndTime
        End Get
        Set
            ' Works the same way as StartTime; nothing here requires EndTime to come after
            ' StartTime.
            If msData.EndTime <> Value Then
                msData.EndTime = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property IPAdress() As String
        Get
            Return msData.IPAdress
        End Get
        Set
            If msData.IPAdress <> Value Then
                msData.IPAdress = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads only the session row; the result is False if the procedure call fails or anything
    ''' throws.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDac As New DAC
            ' Doubling single quotes keeps the key inside its quoted literal; for example, a'b is
            ' sent as 'a''b'.
            If (Not oDac.execReader("exec usp_UserSession_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                Return False
            Else
                oDac.LoadSchema()
                ' Read is needed to place the reader on its first row before LoadObject runs.
                oDac.mdataReader.Read()
                oDac.LoadObject(Me)

            End If

            oDac = Nothing
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Public Overrides Function ParamString() As String
        ' Passes the five values as objects, in this order, with the two Date values included as
        ' they are, and leaves their formatting to CleanDataString.
        Return CleanDataString(New Object() { _
            msData.UserSessionID, _
            msData.UserAccountID, _
            msData.StartTime, _
            msData.EndTime, _
            msData.IPAdress _
            })
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' A session whose key was never set reports "" as its key.
        If UserSessionID Is Nothing Then
            Return ""
        Else
            Return UserSessionID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        UserSessionID = Guid.NewGuid.ToString
    End Sub

End Class
