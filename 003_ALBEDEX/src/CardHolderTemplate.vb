''' <summary>
''' Serializable concrete type that adds no members to its base, cCardHolderTemplate.
''' </summary>
<Serializable()> Public Class CardHolderTemplate
    Inherits cCardHolderTemplate

End Class
