''' <summary>
''' Adds no members to cAreaControl; it names the type within ALBEDEX.
''' </summary>
<Serializable()> _
Public Class AreaControl
    Inherits cAreaControl

End Class
