' Ties an elevator access level to a facility floor under a schedule and master schedule, all by
' string IDs.
#Region " ElevatorAccessLevelFloorScheduleBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sElevatorAccessLevelFloorSchedule

    Public ElevatorAccessLevelFloorScheduleID As String
    Public ElevatorAccessLevelID As String
    Public FacilityFloorID As String
    Public ScheduleID As String
    Public MasterScheduleID As String

    Public USN As Long

End Structure
#End Region
