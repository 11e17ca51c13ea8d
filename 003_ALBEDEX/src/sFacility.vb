' Holds a facility's ID, description, floor count, clFloors floor map, USN and coordinates as a
' serializable value type; FloorCount is stored apart from FloorMap, and nothing here keeps them
' in step.
#Region " FacilityBase Structure Definition "

#Region " Imports "

Imports System
Imports System.Data.SqlClient
Imports ZenreRix
#End Region  'Imports


<Serializable()> _
Public Structure sFacility

#Region " Class Defauult Values "

    Public FacilityID As String
    Public Description As String
    Public FloorCount As Integer
    Public FloorMap As clFloors
    Public USN As Long

    '-----Extra fields added post 6.02.0000
    Public Longitude As Decimal 'Using 17,14
    Public Latitude As Decimal 'Using 17,14

#End Region

End Structure
#End Region
