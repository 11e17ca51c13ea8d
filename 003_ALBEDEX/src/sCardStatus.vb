' Holds a card status: its ID, description, two Boolean flags and a USN.
#Region " sCardStatus Structure Definition "

Imports System
<Serializable()> _
Public Structure sCardStatus

    Public CardStatusID As String
    Public Description As String
    Public IsActive As Boolean
    Public IsSecondCredential As Boolean

    Public USN As Long
End Structure
#End Region
