' Builds the text of a schedule status request: code 408, the SPM number, a start schedule and a
' count, each separated by a space.
Imports System.Xml.Serialization


<Serializable()> _
Public Class Command_Status_SCHED
    Inherits baseCommand


    Private _startschedule As Short
    Private _count As Short
    Public Sub New()

    End Sub

    Public Property StartSchedule() As Short
        Get
            Return _startschedule
        End Get
        Set(ByVal value As Short)
            ' Accepts 0 to 255; any other value is silently ignored and the field keeps its
            ' previous value.
            If value > -1 And value < 256 Then
                _startschedule = value
            End If
        End Set
    End Property
    Public Property Count() As Short
        Get
            Return _count
        End Get
        Set(ByVal value As Short)
            ' Count shares the 0 to 255 range, so, for example, setting 300 leaves the count
            ' unchanged.
            If value > -1 And value < 256 Then
                _count = value
            End If
        End Set
    End Property


    Public Overrides Function ToString() As String
        Return "408 " & SPMNumber & " " & StartSchedule & " " & Count
    End Function


End Class
