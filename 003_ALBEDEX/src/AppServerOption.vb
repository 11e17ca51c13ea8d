''' <summary>
''' Adds no members to cAppServerOption; it names the type within ALBEDEX.
''' </summary>
<Serializable()> _
Public Class AppServerOption
    Inherits cAppServerOption


End Class
