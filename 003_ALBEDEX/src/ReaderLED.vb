''' <summary>
''' Serializable reader LED type that adds nothing to the members inherited from cReaderLED.
''' </summary>
<Serializable()> _
Public Class ReaderLED
    Inherits cReaderLED
End Class
