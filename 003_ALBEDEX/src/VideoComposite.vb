''' <summary>
''' Serializable composite video type, adding nothing to its inherited base.
''' </summary>
<Serializable()> _
Public Class VideoComposite
    Inherits cVideoComposite

End Class
