''' <summary>
''' Serializable report cardholder type that adds nothing to the members inherited from
''' cReportCardholder.
''' </summary>
<Serializable()> _
Public Class ReportCardholder
    Inherits cReportCardholder
End Class
