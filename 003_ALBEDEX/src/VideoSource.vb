''' <summary>
''' Serializable video source type, adding nothing to its inherited base.
''' </summary>
<Serializable()>
Public Class VideoSource
    Inherits cVideoSource

End Class
