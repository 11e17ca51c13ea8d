''' <summary>
''' Typed collection of ReaderSchedule records that links access-level reader schedules to the
''' current schedule. The indexer yields Nothing on any base exception, Current rewinds with
''' MoveFirst when the cursor equals Count, and NewBaseType supplies ReaderSchedule instances.
''' </summary>
<Serializable()> _
Public Class ReaderSchedules
    Inherits ReaderScheduleCollection

    Public CollectionName As String = "ReaderSchedules"

    Default Public Overloads Property Item(ByVal index As Integer) As ReaderSchedule
        Get
            Try
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(Value As ReaderSchedule)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overloads Function Current() As ReaderSchedule
        If mindex = Count AndAlso Not MoveFirst() Then
            Return Nothing
        Else
            Return Item(mindex)
        End If
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' Only AccessLevelReaderScheduleCollection children are accepted: each one joins the
        ' current schedule's list, and objChild is replaced with a new AccessLevelReaderSchedule
        ' for the next child.
        Select Case childCollectionName
            Case "AccessLevelReaderScheduleCollection"
                Current.AccessLevelReaderScheduleCollection.Add(objChild)
                objChild = New AccessLevelReaderSchedule
        End Select
        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer
        Return 0
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ALBEDEX.ReaderSchedule
    End Sub

End Class
