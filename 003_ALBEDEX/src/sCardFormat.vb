' Holds one card format for an SPMID as a serializable value type, tied to sCardType by the
' CardTypeID string, with Integer Card_FC, Card_Offset and FormatNumber values plus a format
' string.
#Region " sCardFormat Structure Definition "
#Region " Imports "

Imports System

#End Region

<Serializable()> _
Public Structure sCardFormat

#Region "sCardFormat Class Defauult Values "

    Public CardFormatID As String
    Public CardTypeID As String
    Public SPMID As String
    Public Card_FC As Integer
    Public Card_Offset As Integer
    Public FormatNumber As Integer
    Public Description As String
    Public FormatString As String

    Public USN As Long

#End Region 'sCardFormat Class Defauult Values 

End Structure

#End Region ' sCardFormat Structure Definition
