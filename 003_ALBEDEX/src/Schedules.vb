' Defines typed collections of schedules and schedule intervals over their base collections.
' Schedules also routes child objects into the current schedule: AddChild files each object under
' the named child collection of the schedule that Current returns. The owning schedule must
' therefore be current before its children are passed in.
Option Strict On
Option Explicit On 

Imports Microsoft.VisualBasic

<Serializable()> _
Public Class Schedule
	Inherits cSchedule

End Class

<Serializable()> _
Public Class Schedules
	Inherits ScheduleCollection

	Public CollectionName As String = "Schedules"

	Default Public Property Item(ByVal index As Integer) As Schedule
		Get
			Try
				Return DirectCast(MyBase.Item(index), Schedule)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal value As Schedule)
			MyBase.Item(index) = value
		End Set
	End Property

	Public Function Current() As Schedule
		If mindex = Me.Count AndAlso Not MoveFirst() Then
			Return Nothing
		Else
			Return Item(mindex)
		End If
	End Function

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		' objChild is ByRef, so after it is added the caller's variable is swapped for a new empty
		' ScheduleInterval or AccessLevelReaderSchedule, and the next child is filled into a fresh
		' object rather than the one just stored; any other name is ignored.
		Select Case childCollectionName
			Case "ScheduleIntervalCollection"
				Me.Current.ScheduleIntervalCollection.Add(objChild)
				objChild = New ScheduleInterval
			Case "AccessLevelReaderScheduleCollection"
				Me.Current.AccessLevelReaderScheduleCollection.Add(objChild)
				objChild = New AccessLevelReaderSchedule
		End Select
		Return Nothing
	End Function

	Public Overrides Function AddNew() As Integer
		Return 0
	End Function

	Public Overrides Sub NewBaseType(ByRef obj As Object)
		obj = New Schedule()
	End Sub
End Class

<Serializable()> _
Public Class ScheduleInterval
	Inherits cScheduleInterval

End Class

<Serializable()> _
Public Class ScheduleIntervals
	Inherits ScheduleIntervalCollection

	Public CollectionName As String = "ScheduleIntervals"

	Default Public Property Item(ByVal index As Integer) As ScheduleInterval
		Get
			Try
				Return DirectCast(MyBase.Item(index), ScheduleInterval)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal value As ScheduleInterval)
			MyBase.Item(index) = value
		End Set
	End Property

	Public Function Current() As ScheduleInterval
		If mindex = Me.Count AndAlso Not MoveFirst() Then
			Return Nothing
		Else
			Return Item(mindex)
		End If
	End Function

	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function

	Public Overrides Function AddNew() As Integer
		Return 0
	End Function

	''' <summary>
	''' Hands back a new ScheduleInterval through the ByRef argument without adding it to the
	''' collection.
	''' </summary>
	Public Overrides Sub NewBaseType(ByRef obj As Object)
		obj = New ScheduleInterval()
	End Sub
End Class
