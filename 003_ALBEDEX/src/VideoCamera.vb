''' <summary>
''' Serializable video camera type, adding nothing to its inherited base.
''' </summary>
<Serializable()>
Public Class VideoCamera
    Inherits cVideoCamera

End Class
