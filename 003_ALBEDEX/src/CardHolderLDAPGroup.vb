''' <summary>
''' Serializable concrete type that adds no members to its base, cCardHolderLDAPGroup.
''' </summary>
<Serializable()> Public Class CardHolderLDAPGroup
    Inherits cCardHolderLDAPGroup

End Class
