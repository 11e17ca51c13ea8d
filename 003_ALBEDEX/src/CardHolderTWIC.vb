''' <summary>
''' Serializable concrete type that adds no members to its base, cCardHolderTWIC.
''' </summary>
<Serializable()> Public Class CardHolderTWIC
    Inherits cCardHolderTWIC

End Class
