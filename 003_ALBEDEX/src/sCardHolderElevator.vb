' Holds a cardholder's default elevator floor and cab door for one SPMID, keyed by string IDs.
#Region " CardHolderElevatorBase Structure Definition "
#Region " Imports "

Imports System
#End Region

<Serializable()> _
Public Structure sCardHolderElevator

    Public CardholderElevatorID As String
    Public CardholderID As String
    Public SPMID As String
    Public DefaultElevatorFloor As Integer
    Public DefaultElevatorCabDoor As Integer

End Structure
#End Region
