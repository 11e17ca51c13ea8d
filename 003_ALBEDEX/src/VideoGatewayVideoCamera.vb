''' <summary>
''' Serializable gateway-to-camera link type, adding nothing to its inherited base.
''' </summary>
<Serializable()>
Public Class VideoGatewayVideoCamera
    Inherits cVideoGatewayVideoCamera

End Class
