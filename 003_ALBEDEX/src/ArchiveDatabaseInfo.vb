''' <summary>
''' Describes one archive database: its key, its name, its message count and the span of server
''' timestamps it holds. Only ArchiveID and DatabaseName are read from the ArchiveDatabaseInfo
''' table. ArchiveDatabaseInfos.InitializeArchiveDatabaseInfo fills the count and dates by querying
''' the archive's own Message table.
''' </summary>
<Serializable()> _
Public Class ArchiveDatabaseInfo
    Inherits ObjectBase


    ' ArchiveDatabaseInfo

#Region "Member Variables"

    Private mArchiveID As String
    Private mDatabaseName As String
    Private mStartDateTime As DateTime
    Private mEndDateTime As DateTime
    Private mMessageCount As Integer

#End Region

#Region "Properties"

    Public Property ArchiveID() As String
        Get
            Return (mArchiveID)
        End Get
        Set(ByVal value As String)
            mArchiveID = value
        End Set
    End Property


    Public Property DatabaseName() As String
        Get
            Return (mDatabaseName)
        End Get
        Set(ByVal value As String)
            mDatabaseName = value
        End Set
    End Property


    Public Property StartDateTime() As DateTime
        Get
            Return (mStartDateTime)
        End Get
        Set(ByVal value As DateTime)
            mStartDateTime = value
        End Set
    End Property


    Public Property EndDateTime() As DateTime
        Get
            Return (mEndDateTime)
        End Get
        Set(ByVal value As DateTime)
            mEndDateTime = value
        End Set
    End Property


    Public Property MessageCount() As Integer
        Get
            Return (mMessageCount)
        End Get
        Set(ByVal value As Integer)
            mMessageCount = value
        End Set
    End Property

#End Region

#Region "Methods"


    ''' <summary>
    ''' Replaces ArchiveID with a new GUID string, which PrimaryKeyString then returns as the record
    ''' key.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ArchiveID = System.Guid.NewGuid().ToString
    End Sub

    ''' <summary>
    ''' Returns an empty string; this type supplies no parameter text.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Return ""
    End Function

    Public Overrides Function PrimaryKeyString() As String
        Return ArchiveID
    End Function

#End Region


End Class
