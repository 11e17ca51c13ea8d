''' <summary>
''' Typed list of cMasterSchedule objects whose AddChild puts interval and reader-schedule children
''' into the object returned by Current, so a child must be added while the intended schedule is
''' current.
''' </summary>
<Serializable()> _
Public Class MasterScheduleCollection
    Inherits CollectionBase
    Public CollectionName As String

    Public Sub New()
        CollectionName = "MasterScheduleCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As cMasterSchedule
        Get
            Try
                ' Any exception, such as an index out of range, makes the getter return Nothing.
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As cMasterSchedule)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' After storing the child, objChild is replaced through ByRef with a fresh empty instance
        ' of the same type, ready for the next child. An unrecognized name stores nothing and
        ' leaves objChild as it was.
        Select Case childCollectionName
            Case "MasterScheduleIntervalCollection"
                Current.MasterScheduleIntervalCollection.Add(objChild)
                objChild = New cMasterScheduleInterval
            Case "AccessLevelReaderScheduleCollection"
                Current.AccessLevelReaderScheduleCollection.Add(objChild)
                objChild = New cAccessLevelReaderSchedule
        End Select

        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer
        Dim obj As New cMasterSchedule
        Return Add(obj) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cMasterSchedule
    End Sub
End Class
