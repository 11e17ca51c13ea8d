' Holds one floor of a facility, tied by FacilityID to sFacility and by string IDs to an SPMID and
' a panel.
#Region " FacilityfloorBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sFacilityFloor

    Public FacilityFloorID As String
    Public FacilityID As String
    Public SPMID As String
    Public PanelID As String
    Public FloorNumber As Integer
    Public RearCabDoor As Boolean
    Public Description As String

    Public USN As Long

End Structure
#End Region
