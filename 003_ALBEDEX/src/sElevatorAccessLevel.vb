' Holds one elevator access level for an SPMID, with its number, enabled flag, USN and an Integer
' type code.
#Region " ElevatorAccessLevelBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sElevatorAccessLevel

    Public ElevatorAccessLevelID As String
    Public SPMID As String
    Public LevelNumber As Integer
    Public Enabled As Boolean

    Public USN As Long
    Public ElevatorAccessLevelType As Integer

End Structure
#End Region
