''' <summary>
''' Carries a host schedule identifier and the mode that schedule should run in. No ToString
''' override is defined here, so the class adds no command line of its own, and both properties are
''' stored exactly as assigned.
''' </summary>
<Serializable()> _
Public Class Command_HostSchedule
    Inherits baseCommand
    Private _hostscheduleid As String


    Public Enum enumScheduleMode
        eUseIntervals = 0
        eAlwaysOff = 1
        eAlwaysOn = 2
        eHolidaysOnly = 3
    End Enum

    Private _schedulemode As enumScheduleMode

    Public Property ScheduleMode() As enumScheduleMode
        Get
            Return _schedulemode
        End Get
        Set(ByVal value As enumScheduleMode)
            _schedulemode = value
        End Set
    End Property

    Public Property HostScheduleID() As String
        Get
            Return _hostscheduleid
        End Get
        Set(ByVal value As String)
            _hostscheduleid = value
        End Set
    End Property
End Class
