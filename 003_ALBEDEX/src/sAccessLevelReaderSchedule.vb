' Ties an access level to a reader under a schedule and master schedule, plus an elevator access
' group, all by string IDs.
#Region " AccessLevelBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sAccessLevelReaderSchedule

    Public AccessLevelReaderScheduleID As String
    Public AccessLevelID As String
    Public ReaderID As String
    Public ScheduleID As String
    Public MasterScheduleID As String
    Public ElevatorAccessGroupID As String

    Public USN As Long

End Structure
#End Region
