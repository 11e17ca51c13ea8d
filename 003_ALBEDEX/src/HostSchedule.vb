''' <summary>
''' Decides whether a host schedule is active at a given moment and stores the answer in
''' IsCurrentlyActive, alongside a typed collection of schedules. CheckIfActive reads only the time
''' of day to the minute and, in interval mode, the weekday. It returns nothing, so it must run
''' before IsCurrentlyActive is read for that moment. A disabled schedule, or one whose mode is none
''' of the four handled values, is inactive.
''' </summary>
<Serializable()> Public Class HostSchedule
    Inherits ALBEDEX.cHostSchedule


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>This routine determines if the schedule is active at the given time.</summary>
    Public Sub CheckIfActive(ByVal evalTime As Date)
        ' Minutes since midnight, from 0 to 1439. Seconds are dropped, so 14:30:59 gives 14*60+30
        ' = 870, the same as 14:30:00.
        Dim currTime As Integer = (evalTime.TimeOfDay.Hours * 60) + evalTime.TimeOfDay.Minutes
        Dim b1 As Boolean = False
        Dim b2 As Boolean = False
        Dim b3 As Boolean = False
        ' Enabled is checked before the mode, so a disabled schedule is inactive even in always-on
        ' mode.
        If Me.Enabled Then
            If Me.ScheduleMode = cHostSchedule.enumScheduleMode.eAlwaysOn Then
                Me.IsCurrentlyActive = True
            ElseIf Me.ScheduleMode = cHostSchedule.enumScheduleMode.eAlwaysOff Then
                Me.IsCurrentlyActive = False
            ElseIf Me.ScheduleMode = cHostSchedule.enumScheduleMode.eHolidaysOnly Then
                ' Time_Start through Time_End3 are compared against this scaled value, so they
                ' must be on the same scale; 870 becomes 26100.
                currTime *= 30 'This is the index into the integer bitmask arrays.
                ' Both bounds are inclusive: with Time_Start 26100 and Time_End 27000, 26100 falls
                ' inside the window.
                If (Me.Time_Start <= currTime) And (Me.Time_End >= currTime) Then
                    b1 = True
                End If
                ' The inversion follows the range check, so with NotBetween set a moment outside
                ' the window counts as active.
                If Me.NotBetween Then b1 = Not b1
                If (Me.Time_Start2 <= currTime) And (Me.Time_End2 >= currTime) Then
                    b2 = True
                End If
                If Me.NotBetween2 Then b2 = Not b2
                If (Me.Time_Start3 <= currTime) And (Me.Time_End3 >= currTime) Then
                    b3 = True
                End If
                If Me.NotBetween3 Then b3 = Not b3
                ' The weekday is not consulted in this mode: any of the three windows matching,
                ' after its own inversion, makes the schedule active.
                Me.IsCurrentlyActive = (b1 Or b2 Or b3)
            ElseIf Me.ScheduleMode = cHostSchedule.enumScheduleMode.eUseIntervals Then
                currTime *= 30 'This is the index into the integer bitmask arrays.
                ' Inside the first window the result is that weekday's first mask value. Outside
                ' it, b1 stays False, so the masks matter only within the time range.
                If (Me.Time_Start <= currTime) And (Me.Time_End >= currTime) Then
                    Select Case evalTime.DayOfWeek
                        Case DayOfWeek.Monday
                            b1 = Me.Mask_Monday
                        Case DayOfWeek.Tuesday
                            b1 = Me.Mask_Tuesday
                        Case DayOfWeek.Wednesday
                            b1 = Me.Mask_Wednesday
                        Case DayOfWeek.Thursday
                            b1 = Me.Mask_Thursday
                        Case DayOfWeek.Friday
                            b1 = Me.Mask_Friday
                        Case DayOfWeek.Saturday
                            b1 = Me.Mask_Saturday
                        Case DayOfWeek.Sunday
                            b1 = Me.Mask_Sunday
                        Case Else
                    End Select
                End If
                ' Because inversion follows the mask lookup, NotBetween makes every moment outside
                ' the window active on every day. Inside the window, it leaves active only days
                ' whose mask is False.
                If Me.NotBetween Then b1 = Not b1
                If (Me.Time_Start2 <= currTime) And (Me.Time_End2 >= currTime) Then
                    Select Case evalTime.DayOfWeek
                        Case DayOfWeek.Monday
                            b2 = Me.Mask_Monday2
                        Case DayOfWeek.Tuesday
                            b2 = Me.Mask_Tuesday2
                        Case DayOfWeek.Wednesday
                            b2 = Me.Mask_Wednesday2
                        Case DayOfWeek.Thursday
                            b2 = Me.Mask_Thursday2
                        Case DayOfWeek.Friday
                            b2 = Me.Mask_Friday2
                        Case DayOfWeek.Saturday
                            b2 = Me.Mask_Saturday2
                        Case DayOfWeek.Sunday
                            b2 = Me.Mask_Sunday2
                        Case Else
                    End Select
                End If
                If Me.NotBetween2 Then b2 = Not b2
                If (Me.Time_Start3 <= currTime) And (Me.Time_End3 >= currTime) Then
                    Select Case evalTime.DayOfWeek
                        Case DayOfWeek.Monday
                            b3 = Me.Mask_Monday3
                        Case DayOfWeek.Tuesday
                            b3 = Me.Mask_Tuesday3
                        Case DayOfWeek.Wednesday
                            b3 = Me.Mask_Wednesday3
                        Case DayOfWeek.Thursday
                            b3 = Me.Mask_Thursday3
                        Case DayOfWeek.Friday
                            b3 = Me.Mask_Friday3
                        Case DayOfWeek.Saturday
                            b3 = Me.Mask_Saturday3
                        Case DayOfWeek.Sunday
                            b3 = Me.Mask_Sunday3
                        Case Else
                    End Select
                End If
                If Me.NotBetween3 Then b3 = Not b3
                ' Example: Monday 14:30, with only the second window covering 26100, Mask_Monday2
                ' True and no NotBetween flags set, gives b2 True and an active schedule.
                Me.IsCurrentlyActive = (b1 Or b2 Or b3)
            Else
                Me.IsCurrentlyActive = False
            End If
        Else
            Me.IsCurrentlyActive = False
        End If
    End Sub
End Class

<Serializable()> Public Class HostSchedules
    Inherits HostScheduleCollection

    Public CollectionName As String = "HostSchedules"
    Default Public Property Item(ByVal index As Integer) As HostSchedule
        Get
            Try
                Return CType(MyBase.Item(index), HostSchedule)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As HostSchedule)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' When Mindex equals Count, MoveFirst is tried first, and Nothing is returned if it fails.
    ''' </summary>
    Function Current() As HostSchedule
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New HostSchedule
    End Sub

End Class
