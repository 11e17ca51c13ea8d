' Holds one credential as a serializable value type, tied to a cardholder, card status, card
' format and access group by string IDs; Cardnumber and FacilityCode are Long, so they hold values
' beyond the Integer range.
#Region " CredentialBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sCredential

    Public CredentialID As String
    Public CardHolderID As String
    Public CardStatusID As String
    Public Cardnumber As Long
    Public IssueCode As Integer
    Public Imprint As String
    Public PrintCard As Integer

    Public USN As Long
    Public CardFormatID As String
    Public ActivationDate As Date
    Public ExpirationDate As Date
    Public PIN As String
    Public CredentialType As Integer
    Public FacilityCode As Long
    Public AccessGroupID As String
End Structure
#End Region
