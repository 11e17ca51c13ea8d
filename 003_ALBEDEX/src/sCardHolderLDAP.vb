' Links a cardholder ID to an LDAPID string as a serializable value type.
#Region " CardholderLDAPBase Structure Definition "

#Region " Imports "

Imports System
#End Region

<Serializable()> _
Public Structure sCardHolderLDAP

    Public CardHolderLDAPID As String
    Public CardHolderID As String
    Public LDAPID As String

End Structure
#End Region
