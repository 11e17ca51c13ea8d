' Holds a contact schedule as a serializable value type; each of the four HourMin Integers has a
' matching TimeSpan field, stored independently so changing one does not update the other.
#Region " Schedule Structure Definition "

#Region " Imports "

Imports System
Imports System.Data.SqlClient
#End Region

<Serializable()> _
Public Structure sContactSchedule

    Public ContactScheduleID As String
    Public Description As String
    Public SchedulerType As Integer
    Public AwakeDecaSeconds As Integer
    Public SleepMinutes As Integer
    ''' <summary>
    ''' The two bit-mask fields are Integers, so each has 32 bits; which bit stands for which day is
    ''' not set here.
    ''' </summary>
    Public DaysOfMonthBitMask As Integer
    Public DaysOfWeekBitMask As Integer
    Public HourMin1 As Integer
    Public HourMin2 As Integer
    Public HourMin3 As Integer
    Public HourMin4 As Integer
    Public ContactScheduleFrequency As Integer
    Public HourMin1_Timespan As TimeSpan
    Public HourMin2_Timespan As TimeSpan
    Public HourMin3_Timespan As TimeSpan
    Public HourMin4_Timespan As TimeSpan

    Public USN As Long

End Structure
#End Region
