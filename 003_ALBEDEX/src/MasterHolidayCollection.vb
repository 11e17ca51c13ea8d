''' <summary>
''' Keeps cMasterHoliday items in the common collection base, with a typed getter that returns
''' Nothing on error and factories for empty holidays.
''' </summary>
<Serializable()> Public Class MasterHolidayCollection
    Inherits CollectionBase
    Public CollectionName As String = "MasterHolidayCollection"

    Default Public Property Item(ByVal index As Integer) As cMasterHoliday

        Get
            Try
                Return CType(MyBase.Item(index), cMasterHoliday)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As cMasterHoliday)
            MyBase.Item(index) = value
        End Set
    End Property

	Public Overrides Function AddNew() As Integer
        Dim o As New cMasterHoliday
        Return Add(o) - 1
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cMasterHoliday
    End Sub

	''' <summary>
	''' Holidays have no child collections, so the name is ignored and Nothing comes back.
	''' </summary>
	Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
		Return Nothing
	End Function
End Class
