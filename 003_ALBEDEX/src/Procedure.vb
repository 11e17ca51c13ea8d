''' <summary>
''' Serializable procedure type that adds nothing to the members inherited from cProcedure.
''' </summary>
<Serializable()> _
Public Class Procedure
    Inherits cProcedure

End Class
