''' <summary>
''' Serializable video gateway type, adding nothing to its inherited base.
''' </summary>
<Serializable()>
Public Class VideoGateway
    Inherits cVideoGateway

End Class
