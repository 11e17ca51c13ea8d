' Describes a card type's decoding settings as a serializable value type, split into Mag_ fields
' and Wiegand_ fields that share a pattern of paired Start and Length Integers for the FC, Card
' and IC portions. The Wiegand block adds Bits and Start Integers for even and odd parity and a
' set of Boolean switches. sCardFormat refers to a card type through its CardTypeID string.
#Region " sCardType Structure Definition "

Imports System
<Serializable()> _
Public Structure sCardType

    Public CardTypeID As String
    Public Description As String
    Public FormatType As Integer
    Public Wiegand_Enable64Bistatic As Boolean
    ''' <summary>
    ''' Mag_MinDigits and Mag_MaxDigits are independent Integers; nothing here checks that the
    ''' minimum is not above the maximum.
    ''' </summary>
    Public Mag_MinDigits As Integer
    Public Mag_MaxDigits As Integer
    Public Mag_FC_Length As Integer
    Public Mag_FC_Start As Integer
    Public Mag_FC_Supress As Boolean
    Public Mag_Card_Length As Integer
    Public Mag_Card_Start As Integer
    Public Mag_IC_Length As Integer
    Public Mag_IC_Start As Integer
    Public Mag_Corporate As Boolean
    Public Wiegand_Bits As Integer
    Public Wiegand_FC_Length As Integer
    Public Wiegand_FC_Start As Integer
    Public Wiegand_FC_Supress As Boolean
    Public Wiegand_Card_Length As Integer
    Public Wiegand_Card_Start As Integer
    Public Wiegand_IC_Length As Integer
    Public Wiegand_IC_Start As Integer
    ''' <summary>
    ''' Each parity setting is a Bits and Start pair held separately from Wiegand_Bits; no check
    ''' here keeps them within it.
    ''' </summary>
    Public Wiegand_EvenParity_Bits As Integer
    Public Wiegand_EvenParity_Start As Integer
    Public Wiegand_OddParity_Bits As Integer
    Public Wiegand_OddParity_Start As Integer
    Public Wiegand_Corporate As Boolean
    Public Wiegand_StepParityBy2 As Boolean
    Public Wiegand_Enable37bit_4 As Boolean
    Public Wiegand_Enable37bit_2 As Boolean
    Public Wiegand_EnableFASCN As Boolean
    Public USN As Long
    Public Wiegand_SpecialFormat As Boolean
    Public Wiegand_ReverseBitPattern As Boolean
    Public Wiegand_LargeEncodedID As Boolean
    Public Wiegand_ReverseBitStream As Boolean
    Public Wiegand_Enable37bitSpecialParity As Boolean
    Public Wiegand_Convert200bitFASCNto128bit As Boolean
    Public Wiegand_RequireMatchInDatabase As Boolean
    Public Mag_SpecialFormat As Boolean
    Public Mag_ReverseBitPattern As Boolean
End Structure
#End Region
