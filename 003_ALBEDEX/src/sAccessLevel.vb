' Holds one access level for an SPMID: its number, enabled flag, description and USN.
#Region " AccessLevelBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sAccessLevel

    Public AccessLevelID As String
    Public SPMID As String
    Public LevelNumber As Integer
    Public Enabled As Boolean
    Public Description As String

    Public USN As Long

End Structure
#End Region
