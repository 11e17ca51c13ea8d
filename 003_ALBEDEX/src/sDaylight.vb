' Holds a start and an end moment for one SPMID as a serializable value type, each as a Date plus
' separate Integer hour, minute and second fields stored independently of it.
#Region " Daylight Base Class Definition "
Imports System
<Serializable()> _
Public Structure sDaylight         'From API ClassDef

#Region " sDaylight Class Defauult Values "

    Public DaylightID As String     'Primary Key
    Public SPMID As String

    Public StartDate As Date
    Public StartHour As Integer
    Public StartMinute As Integer
    Public StartSecond As Integer

    Public EndDate As Date
    Public EndHour As Integer
    Public EndMinute As Integer
    Public EndSecond As Integer

#End Region

End Structure
#End Region
