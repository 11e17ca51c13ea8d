' Holds one message status change as a serializable value type: old and new status, notes, user,
' time and source address.
Option Explicit On

<Serializable()> Public Structure sMessageStatusDetail
    Public MessageStatusDetailID As String
    Public MessageID As String
    Public UserAccountID As String
    Public MessageStatusOld As Integer
    Public MessageStatusNew As Integer
    Public Notes As String
    Public UpdateTimeStamp As Date
    Public UserName As String
    Public IPAddress As String
    Public ObjectID As String
End Structure
