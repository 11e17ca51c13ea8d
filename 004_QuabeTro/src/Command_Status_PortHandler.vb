' Formats a port handler status request as code 403 followed by the SPM number.
Imports System.Xml.Serialization


<Serializable()> _
Public Class Command_Status_PortHandler
    Inherits baseCommand

    Public Sub New()

    End Sub


    Public Overrides Function ToString() As String
        Return "403 " & SPMNumber
    End Function
End Class
