' Links one access group to one access level by their string IDs, with a USN.
#Region " AccessGroupAccessLevelBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sAccessGroupAccessLevel

    Public AccessGroupAccessLevelID As String
    Public AccessGroupID As String
    Public AccessLevelID As String

    Public USN As Long

End Structure
#End Region
