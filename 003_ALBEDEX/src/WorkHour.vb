''' <summary>
''' Serializable work hour type, adding nothing to its inherited base.
''' </summary>
<Serializable()>
Public Class WorkHour
    Inherits cWorkHour

    
End Class
