''' <summary>
''' Serializable concrete type that adds no members to its base, cCardHolderLDAP.
''' </summary>
<Serializable()> Public Class CardHolderLDAP
    Inherits cCardHolderLDAP

End Class
