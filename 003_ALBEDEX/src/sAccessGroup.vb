' Holds an access group's ID, description, schedule references, AutoConfig flag and USN as a
' serializable value type.
#Region " AccessGroupBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sAccessGroup

    Public AccessGroupID As String
    Public Description As String
    Public AccessLevelReaderScheduleID As String
    Public AutoConfig As Boolean
    Public MasterScheduleID As String

    Public USN As Long

End Structure
#End Region
