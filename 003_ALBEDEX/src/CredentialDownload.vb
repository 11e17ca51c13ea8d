''' <summary>
''' Plain serializable holder for one credential row. GetByCardholderID in CardHolderDownload
''' creates one per row of the credential result set and adds it to CredentialCollection, reading
''' each column by ordinal. Properties simply pass values through, with no validation and no dirty
''' tracking. Any column that failed to read or was never set keeps the field's default: 0 for the
''' numeric fields, False for the flags, Nothing for the strings, and the default Date value for the
''' two dates.
''' </summary>
<Serializable()> Public Class CredentialDownload
    Private _cardnumber As Long
    Private _issueCode As Integer
    Private _active As Boolean
    Private _issecondcredential As Boolean
    Private _printcard As Integer
    Private _USN As Long
    Private _CardFormatID As String
    Private _ActivationDate As Date
    Private _ExpirationDate As Date
    Private _PIN As String
    Private _LastCredentialDownload As Long
    Private _CredentialType As Integer
    Private _AccessGroupID As String

    Public Property ActivationDate() As Date
        Get
            Return _ActivationDate
        End Get
        Set(ByVal Value As Date)
            _ActivationDate = Value
        End Set
    End Property
    Public Property ExpirationDate() As Date
        Get
            Return _ExpirationDate
        End Get
        Set(ByVal Value As Date)
            _ExpirationDate = Value
        End Set
    End Property
    Public Property Active() As Boolean
        Get
            Return _active
        End Get
        Set(ByVal Value As Boolean)
            _active = Value
        End Set
    End Property
    Public Property IssueCode() As Integer
        Get
            Return _issueCode
        End Get
        Set(ByVal Value As Integer)
            _issueCode = Value
        End Set
    End Property
    Public Property Cardnumber() As Long
        Get
            Return _cardnumber
        End Get
        Set(ByVal Value As Long)
            _cardnumber = Value
        End Set
    End Property
    Public Property USN() As Long
        Get
            Return _USN
        End Get
        Set(ByVal Value As Long)
            _USN = Value
        End Set
    End Property
    Public Property IsSecondCredential() As Boolean
        Get
            Return _issecondcredential
        End Get
        Set(ByVal Value As Boolean)
            _issecondcredential = Value
        End Set
    End Property
    Public Property PrintCard() As Integer
        Get
            Return _printcard
        End Get
        Set(ByVal Value As Integer)
            _printcard = Value
        End Set
    End Property
    Public Property CredentialType() As Integer
        Get
            Return _CredentialType
        End Get
        Set(ByVal Value As Integer)
            _CredentialType = Value
        End Set
    End Property
    Public Property CardFormatID() As String
        Get
            Return _CardFormatID
        End Get
        Set(ByVal Value As String)
            _CardFormatID = Value
        End Set
    End Property
    Public Property PIN() As String
        Get
            Return _PIN
        End Get
        Set(ByVal Value As String)
            _PIN = Value
        End Set
    End Property
    Public Property LastCredentialDownload() As Long
        Get
            Return _LastCredentialDownload
        End Get
        Set(ByVal Value As Long)
            _LastCredentialDownload = Value
        End Set
    End Property

    Public Property AccessGroupID() As String
        Get
            Return _AccessGroupID
        End Get
        Set(ByVal Value As String)
            _AccessGroupID = Value
        End Set
    End Property
End Class
