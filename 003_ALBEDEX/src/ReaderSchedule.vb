''' <summary>
''' Serializable reader schedule type that adds nothing to the members inherited from
''' cReaderSchedule.
''' </summary>
<Serializable()> _
Public Class ReaderSchedule
    Inherits cReaderSchedule

End Class
