''' <summary>
''' Plain serializable holder for one access-level row: the level ID, SPMID and level number, with
''' pass-through properties and no checks. GetByCardholderID in CardHolderDownload creates one for
''' each row of its third and fourth result sets and adds it to AccessLevelCollection.
''' </summary>
<Serializable()> Public Class AccessLevelDownload

    Private _AccessLevelID As String

    Public Property AccessLevelID() As String
        Get
            Return _AccessLevelID
        End Get
        Set(ByVal Value As String)
            _AccessLevelID = Value
        End Set
    End Property

    Private _SPMID As String

    Public Property SPMID() As String
        Get
            Return _SPMID
        End Get
        Set(ByVal Value As String)
            _SPMID = Value
        End Set
    End Property

    Private _LevelNumber As Integer

    Public Property LevelNumber() As Integer
        Get
            Return _LevelNumber
        End Get
        Set(ByVal Value As Integer)
            _LevelNumber = Value
        End Set
    End Property
End Class
