' Looks up single cardholders in the database and records the last reader a cardholder used. Each
' Get method reads one key property that the caller must set first (LDAPID, FASCN, Cardnumber or
' EntraGuardID). It runs the matching stored procedure through DAC with the session id and that
' key, then copies the first returned row into the ID and name properties. SetLastReaderUsedIn and
' SetLastReaderUsedOut instead fill a private UpdateCardholder with the current time stamps and
' check-in/out flags, and that object executes usp_UpdateCardholderGrant.
Imports System.Data.SqlClient

<Serializable()> Public Class CardholderInfo
    Inherits ObjectBase

    ''' <summary>
    ''' One member per cardholder operation; the chosen value is held in Command.
    ''' </summary>
    Public Enum eCardholderInfoCommand
        GetCardholderByNumber
        Search
        GetCardholderByAccessGroup
        GetCardholderByLDAPID
        GetLDAPLastModified
        GetByLastReaderUsed
        SetLastReaderUsedIn
        SetLastReaderUsedInOut
        GetCardholderByFASCN
        GetCardholderByImprint
        GetCardholderByEntraGuardID
    End Enum
    Public Command As eCardholderInfoCommand

    ''' <summary>
    ''' The Get methods overwrite only the fields their query returns, and only when a row comes
    ''' back, so with no match the values from an earlier lookup stay in place.
    ''' </summary>
    Private mFirstName As String
    Private mMiddleName As String
    Private mLastName As String
    Private mCardholderID As String
    ''' <summary>
    ''' Key read by GetByCardNumber; it must be set before that call.
    ''' </summary>
    Private mCardnumber As Long
    Private mAccessGroupID As String
    ''' <summary>
    ''' Set by GetCardholderCount from the first column of its single-row result.
    ''' </summary>
    Private mCardholderCount As Long
    Private mLDAPID As String
    Private mLastModified As Date
    Private mUSN As Long
    Public Property LastName() As String
        Get
            LastName = mLastName
        End Get
        Set(ByVal Value As String)
            mLastName = Value
        End Set
    End Property
    Public Property MiddleName() As String
        Get
            MiddleName = mMiddleName
        End Get
        Set(ByVal Value As String)
            mMiddleName = Value
        End Set
    End Property
    Public Property FirstName() As String
        Get
            FirstName = mFirstName
        End Get
        Set(ByVal Value As String)
            mFirstName = Value
        End Set
    End Property
    Public Property CardholderID() As String
        Get
            CardholderID = mCardholderID
        End Get
        Set(ByVal Value As String)
            mCardholderID = Value
        End Set
    End Property

    Public Property AccessGroupID() As String
        Get
            AccessGroupID = mAccessGroupID
        End Get
        Set(ByVal Value As String)
            mAccessGroupID = Value
        End Set
    End Property
    Public Property Cardnumber() As Long
        Get
            Cardnumber = mCardnumber
        End Get
        Set(ByVal Value As Long)
            mCardnumber = Value
        End Set
    End Property
    Public Property CardholderCount() As Long
        Get
            CardholderCount = mCardholderCount
        End Get
        Set(ByVal Value As Long)
            mCardholderCount = Value
        End Set
    End Property
    ''' <summary>
    ''' Key read by GetCardholderByLDAPID; it must be set before that call.
    ''' </summary>
    Public Property LDAPID() As String
        Get
            LDAPID = mLDAPID
        End Get
        Set(ByVal Value As String)
            mLDAPID = Value
        End Set
    End Property

    Public Property LastModified() As Date
        Get
            LastModified = mLastModified
        End Get
        Set(ByVal Value As Date)
            mLastModified = Value
        End Set
    End Property

    Public Property USN() As Long
        Get
            USN = mUSN
        End Get
        Set(ByVal Value As Long)
            mUSN = Value
        End Set
    End Property


    ''' <summary>
    ''' The three time stamps and ReaderID are filled per row by CardHolderInfos.GetByLastReaderUsed
    ''' from columns 6–8 and 5.
    ''' </summary>
    Private mTimeStamp_GMT As DateTime
    Public Property TimeStamp_GMT() As DateTime
        Get
            TimeStamp_GMT = mTimeStamp_GMT
        End Get
        Set(ByVal Value As DateTime)
            mTimeStamp_GMT = Value
        End Set
    End Property
    Private mTimeStamp_SPM As DateTime
    Public Property TimeStamp_SPM() As DateTime
        Get
            TimeStamp_SPM = mTimeStamp_SPM
        End Get
        Set(ByVal Value As DateTime)
            mTimeStamp_SPM = Value
        End Set
    End Property
    Private mTimeStamp_Server As DateTime
    Public Property TimeStamp_Server() As DateTime
        Get
            TimeStamp_Server = mTimeStamp_Server
        End Get
        Set(ByVal Value As DateTime)
            mTimeStamp_Server = Value
        End Set
    End Property
    Private mReaderID As String
    Public Property ReaderID() As String
        Get
            ReaderID = mReaderID
        End Get
        Set(ByVal Value As String)
            mReaderID = Value
        End Set
    End Property
    ''' <summary>
    ''' Key read by GetCardholderByFASCN; it must be set before that call.
    ''' </summary>
    Private mFASCN As String
    Public Property FASCN() As String
        Get
            FASCN = mFASCN
        End Get
        Set(ByVal Value As String)
            mFASCN = Value
        End Set
    End Property
    Private mImprint As String
    Public Property Imprint() As String
        Get
            Imprint = mImprint
        End Get
        Set(ByVal Value As String)
            mImprint = Value
        End Set
    End Property
    ''' <summary>
    ''' Key read by GetCardholderByEntraGuardID; it must be set before that call.
    ''' </summary>
    Private mEntraGuardID As String
    Public Property EntraGuardID() As String
        Get
            EntraGuardID = mEntraGuardID
        End Get
        Set(ByVal Value As String)
            mEntraGuardID = Value
        End Set
    End Property

    ''' <summary>
    ''' Private parameter holder for one usp_UpdateCardholderGrant call, created and used by the two
    ''' SetLastReaderUsed methods. It inherits ObjectBase so that ParamString can build the argument
    ''' list.
    ''' </summary>
    Private Class UpdateCardholder
        Inherits ObjectBase
        Public Property TimeStamp_GMT() As DateTime
            Get
                TimeStamp_GMT = _TimeStamp_GMT
            End Get
            Set(ByVal Value As DateTime)
                _TimeStamp_GMT = Value
            End Set
        End Property

        Public Property TimeStamp_SPM() As DateTime
            Get
                TimeStamp_SPM = _TimeStamp_SPM
            End Get
            Set(ByVal Value As DateTime)
                _TimeStamp_SPM = Value
            End Set
        End Property

        Public Property TimeStamp_Server() As DateTime
            Get
                TimeStamp_Server = _TimeStamp_Server
            End Get
            Set(ByVal Value As DateTime)
                _TimeStamp_Server = Value
            End Set
        End Property
        Public Property ReaderID() As String
            Get
                ReaderID = _ReaderID
            End Get
            Set(ByVal Value As String)
                _ReaderID = Value
            End Set
        End Property
        Public Property CardholderID() As String
            Get
                CardholderID = _CardholderID
            End Get
            Set(ByVal Value As String)
                _CardholderID = Value
            End Set
        End Property
        ''' <summary>
        ''' The two SetLastReaderUsed methods always set these two flags to opposite values, so
        ''' exactly one of them is True in each update.
        ''' </summary>
        Public Property Manual_CheckIn() As Boolean
            Get
                Manual_CheckIn = _Manual_CheckIn
            End Get
            Set(ByVal Value As Boolean)
                _Manual_CheckIn = Value
            End Set
        End Property
        Public Property Manual_CheckOut() As Boolean
            Get
                Manual_CheckOut = _Manual_CheckOut
            End Get
            Set(ByVal Value As Boolean)
                _Manual_CheckOut = Value
            End Set
        End Property
        Private _TimeStamp_GMT As DateTime
        Private _TimeStamp_SPM As DateTime
        Private _TimeStamp_Server As DateTime
        Private _ReaderID As String
        Private _CardholderID As String
        Private _Manual_CheckIn As Boolean
        Private _Manual_CheckOut As Boolean
        ''' <summary>
        ''' The Catch only rethrows, so a database error reaches the caller of SetLastReaderUsedIn
        ''' or SetLastReaderUsedOut unchanged.
        ''' </summary>
        Friend Sub UpdateCardholderRecord()
            Dim oDAC As New DAC
            Try
                oDAC.execCommand("exec usp_UpdateCardholderGrant " & ParamString)
            Catch ex As Exception
                Throw
            End Try
            oDAC = Nothing
        End Sub
        Public Overrides Function ParamString() As String
            ' The order of the arguments passed to CleanDataString is the positional order sent to
            ' the procedure: ID, GMT, server stamp, SPM stamp, reader, check-in, check-out. The
            ' server stamp comes before the SPM stamp here, unlike the order of the properties.
            ParamString = CleanDataString(CardholderID, TimeStamp_GMT, TimeStamp_Server, TimeStamp_SPM, ReaderID, Manual_CheckIn, Manual_CheckOut)
        End Function
        Public Overrides Function PrimaryKeyString() As String
            ' This record has no key of its own; it exists only for the single exec.
            PrimaryKeyString = ""
        End Function
        Public Overrides Sub NewPrimaryKey()

        End Sub

    End Class

    ''' <summary>
    ''' Records a check-in at readerid. The GMT stamp comes from UtcNow, while the server and SPM
    ''' stamps both take local Now. Now is read twice, so those two stamps can differ by a few
    ''' ticks.
    ''' </summary>
    Public Sub SetLastReaderUsedIn(ByVal cardholderid As String, ByVal readerid As String)

        Dim oUpdateCardholder As New UpdateCardholder

        With oUpdateCardholder
            .ReaderID = readerid
            .TimeStamp_GMT = Date.UtcNow
            .TimeStamp_Server = DateAndTime.Now
            .TimeStamp_SPM = DateAndTime.Now
            .CardholderID = cardholderid
            .Manual_CheckIn = True
            .Manual_CheckOut = False
        End With
        oUpdateCardholder.UpdateCardholderRecord()
    End Sub
    ''' <summary>
    ''' Same as SetLastReaderUsedIn, but with the flags reversed, so the row is marked as a
    ''' check-out.
    ''' </summary>
    Public Sub SetLastReaderUsedOut(ByVal cardholderid As String, ByVal readerid As String)

        Dim oUpdateCardholder As New UpdateCardholder

        With oUpdateCardholder
            .ReaderID = readerid
            .TimeStamp_GMT = Date.UtcNow
            .TimeStamp_Server = DateAndTime.Now
            .TimeStamp_SPM = DateAndTime.Now
            .CardholderID = cardholderid
            .Manual_CheckIn = False
            .Manual_CheckOut = True
        End With
        oUpdateCardholder.UpdateCardholderRecord()
    End Sub
    ''' <summary>
    ''' Columns 0–3 map to ID, first, middle and last name; ToString turns a NULL column into "".
    ''' </summary>
    Public Sub GetCardholderByLDAPID(ByVal sessionid As String)
        Dim oDAC As New DAC
        oDAC.execReader("usp_GetCardholderByLDAPID", sessionid, LDAPID)
        If oDAC.mdataReader.Read() Then
            CardholderID = oDAC.mdataReader(0).ToString
            FirstName = oDAC.mdataReader(1).ToString
            MiddleName = oDAC.mdataReader(2).ToString
            LastName = oDAC.mdataReader(3).ToString
        End If
        ' The reader is closed after the single Read whether or not a row matched.
        oDAC.mdataReader.Close()
    End Sub
    Public Sub GetCardholderByFASCN(ByVal sessionid As String)
        Dim oDAC As New DAC
        oDAC.execReader("usp_GetCardholderByFASCN", sessionid, FASCN)
        If oDAC.mdataReader.Read() Then
            CardholderID = oDAC.mdataReader(0).ToString
            FirstName = oDAC.mdataReader(1).ToString
            MiddleName = oDAC.mdataReader(2).ToString
            LastName = oDAC.mdataReader(3).ToString
        End If
        oDAC.mdataReader.Close()
    End Sub

    ''' <summary>
    ''' Unlike the other single lookups, this one also takes AccessGroupID from column 4.
    ''' </summary>
    Public Sub GetByCardNumber(ByVal sessionid As String)
        Dim oDAC As New DAC
        oDAC.execReader("usp_GetCardholderByNumber", sessionid, Cardnumber)
        If oDAC.mdataReader.Read() Then
            CardholderID = oDAC.mdataReader(0).ToString
            FirstName = oDAC.mdataReader(1).ToString
            MiddleName = oDAC.mdataReader(2).ToString
            LastName = oDAC.mdataReader(3).ToString
            AccessGroupID = oDAC.mdataReader(4).ToString
        End If
        oDAC.mdataReader.Close()

    End Sub
    Public Sub GetCardholderByEntraGuardID(ByVal sessionid As String)
        Dim oDAC As New DAC
        ' EntraGuardID must be set before this call; the row is mapped the same way as in the LDAP
        ' and FASCN lookups.
        oDAC.execReader("usp_GetCardholderByEntraGuardID", sessionid, EntraGuardID)
        If oDAC.mdataReader.Read() Then
            CardholderID = oDAC.mdataReader(0).ToString
            FirstName = oDAC.mdataReader(1).ToString
            MiddleName = oDAC.mdataReader(2).ToString
            LastName = oDAC.mdataReader(3).ToString
        End If
        oDAC.mdataReader.Close()

    End Sub
    ''' <summary>
    ''' The result of Read is not tested, so the procedure must return one row. Column 0 goes
    ''' through ToString and is then converted to Long, e.g. 1250 → "1250" → 1250.
    ''' </summary>
    Public Sub GetCardholderCount(ByVal sessionid As String)
        Dim oDAC As New DAC
        oDAC.execReader("usp_GetCardholderCount", sessionid)
        oDAC.mdataReader.Read()
        CardholderCount = oDAC.mdataReader(0).ToString
        oDAC.mdataReader.Close()
    End Sub
    ''' <summary>
    ''' These overrides return nothing useful: ObjectBase requires them, and all database work here
    ''' goes through the explicit methods above.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()

    End Sub

    Public Overrides Function ParamString() As String
        ParamString = ""

    End Function
    Public Overrides Function PrimaryKeyString() As String
        PrimaryKeyString = ""
    End Function

End Class
