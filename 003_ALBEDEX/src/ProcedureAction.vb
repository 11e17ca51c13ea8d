''' <summary>
''' Serializable procedure action type that adds nothing to what cProcedureAction provides.
''' </summary>
<Serializable()> _
Public Class ProcedureAction
    Inherits cProcedureAction

End Class
