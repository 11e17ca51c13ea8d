' Links one elevator access group to one elevator access level by their string IDs, with a USN.
#Region " ElevatorAccessGroupAccessLevelBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sElevatorAccessGroupAccessLevel

    Public ElevatorAccessGroupAccessLevelID As String
    Public ElevatorAccessGroupID As String
    Public ElevatorAccessLevelID As String

    Public USN As Long

End Structure
#End Region
