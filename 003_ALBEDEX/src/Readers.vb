''' <summary>
''' Typed collection of Reader records that also attaches access-level schedules and LEDs to
''' whichever reader is current. The indexer yields Nothing on any base exception, Current rewinds
''' with MoveFirst when the cursor equals Count, and NewBaseType supplies Reader instances.
''' </summary>
<Serializable()> _
Public Class Readers
    Inherits ReaderCollection

    Public CollectionName As String = "Readers"

    Default Public Overloads Property Item(ByVal index As Integer) As Reader
        Get
            Try
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(Value As Reader)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overloads Function Current() As Reader
        If mindex = Count AndAlso Not MoveFirst() Then
            Return Nothing
        Else
            Return Item(mindex)
        End If
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' Adds a child to the current reader's AccessLevelReaderScheduleCollection or
        ' ReaderLEDCollection, then hands back through objChild a new empty object of that kind.
        ' Unmatched names add nothing, and every path returns Nothing.
        Select Case childCollectionName
            Case "AccessLevelReaderScheduleCollection"
                Current.AccessLevelReaderScheduleCollection.Add(objChild)
                objChild = New AccessLevelReaderSchedule
            Case "ReaderLEDCollection"
                Current.ReaderLEDCollection.Add(objChild)
                objChild = New ReaderLED
        End Select
        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer
        Return 0
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ALBEDEX.Reader
    End Sub

End Class
