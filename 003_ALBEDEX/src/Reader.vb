''' <summary>
''' Reader is an empty serializable subclass of cReader, adding no members.
''' </summary>
<Serializable()> _
Public Class Reader
    Inherits cReader

End Class
