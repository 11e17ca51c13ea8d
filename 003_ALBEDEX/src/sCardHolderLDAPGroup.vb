' Links a cardholder ID to an LDAPGroupID string as a serializable value type.
#Region " CardholderLDAPGroupBase Structure Definition "

#Region " Imports "

Imports System
#End Region

<Serializable()> _
Public Structure sCardHolderLDAPGroup

    Public CardHolderLDAPGroupID As String
    Public CardHolderID As String
    Public LDAPGroupID As String

End Structure
#End Region
