''' <summary>
''' Serializable video monitor point type, adding nothing to its inherited base.
''' </summary>
<Serializable()>
Public Class VideoMonitorPoint
    Inherits cVideoMonitorPoint
End Class
