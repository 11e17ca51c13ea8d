' Builds the text of a panel status request: code 404, the SPM number inherited from baseCommand,
' a start panel and a count, joined by single spaces.
Imports System.Xml.Serialization


<Serializable()> _
Public Class Command_Status_Panels
    Inherits baseCommand


    Private _startpanel As Short
    Private _count As Short
    Public Sub New()

    End Sub

    Public Property StartPanel() As Short
        Get
            Return _startpanel
        End Get
        Set(ByVal value As Short)
            ' Only 0 to 95 is stored; any other value is dropped without error, so the field keeps
            ' its previous value, which is 0 if it was never set.
            If value > -1 And value < 96 Then
                _startpanel = value
            End If
        End Set
    End Property
    Public Property Count() As Short
        Get
            Return _count
        End Get
        Set(ByVal value As Short)
            ' Count accepts 0 to 31 and likewise ignores anything else.
            If value > -1 And value < 32 Then
                _count = value
            End If
        End Set
    End Property


    Public Overrides Function ToString() As String
        Return "404 " & SPMNumber & " " & StartPanel & " " & Count
    End Function

End Class
