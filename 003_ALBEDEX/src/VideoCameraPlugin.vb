''' <summary>
''' Serializable camera plugin type, adding nothing to its inherited base.
''' </summary>
<Serializable()>
Public Class VideoCameraPlugin
    Inherits cVideoCameraPlugin

End Class
