' Holds an expiration reason's ID and description, the key sCardHolder stores as
' ExpirationReasonID.
#Region " ExpirationReasonBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sExpirationReason

    Public ExpirationReasonID As String
    Public Description As String

End Structure
#End Region
