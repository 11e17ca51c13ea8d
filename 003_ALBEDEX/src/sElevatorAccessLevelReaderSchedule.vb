' Ties an elevator access level to a control point under a schedule and master schedule, all by
' string IDs, with a USN.
#Region " ElevatorAccessLevelBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sElevatorAccessLevelReaderSchedule

    Public ElevatorAccessLevelReaderScheduleID As String
    Public ElevatorAccessLevelID As String
    Public ControlPointID As String
    Public ScheduleID As String
    Public MasterScheduleID As String

    Public USN As Long

End Structure
#End Region
