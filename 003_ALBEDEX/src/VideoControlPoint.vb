''' <summary>
''' Serializable video control point type, adding nothing to its inherited base.
''' </summary>
<Serializable()>
Public Class VideoControlPoint
    Inherits cVideoControlPoint

End Class
