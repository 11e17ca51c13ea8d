''' <summary>
''' Holds the options for an automatic configuration request: whether to auto-assign IP addresses,
''' whether to search, whether to take ownership, and the start and end of an IP address range. The
''' class has no checks and no ToString override. Each property simply stores and returns its field,
''' so the range strings are kept exactly as given.
''' </summary>
<Serializable()> _
Public Class Command_AutoConfig
    Inherits baseCommand
    Public Property AutoAssignIP() As Boolean
        Get
            Return mAutoAssignIP
        End Get
        Set(ByVal value As Boolean)
            mAutoAssignIP = value
        End Set
    End Property
    Private mAutoAssignIP As Boolean

    Public Property AutoSearch() As Boolean
        Get
            Return mAutoSearch
        End Get
        Set(ByVal value As Boolean)
            mAutoSearch = value
        End Set
    End Property
    Private mAutoSearch As Boolean

    Public Property TakeOwnership() As Boolean
        Get
            Return mTakeOwnership
        End Get
        Set(ByVal value As Boolean)
            mTakeOwnership = value
        End Set
    End Property
    Private mTakeOwnership As Boolean

    Public Property StartIPAddress() As String
        Get
            Return mStartIPAddress
        End Get
        Set(ByVal value As String)
            mStartIPAddress = value
        End Set
    End Property
    Private mStartIPAddress As String

    Public Property EndIPAddress() As String
        Get
            Return mEndIPAddress
        End Get
        Set(ByVal value As String)
            mEndIPAddress = value
        End Set
    End Property
    Private mEndIPAddress As String
End Class
