' Holds an elevator access group's ID, description and USN as a serializable value type.
#Region " ElevatorAccessGroupBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sElevatorAccessGroup

    Public ElevatorAccessGroupID As String
    Public Description As String

    Public USN As Long

End Structure
#End Region
