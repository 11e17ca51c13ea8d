''' <summary>
''' Serializable relationship type that adds nothing to the members inherited from cRelationship.
''' </summary>
<Serializable()> _
Public Class Relationship
    Inherits cRelationship

End Class
