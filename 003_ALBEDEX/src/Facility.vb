''' <summary>
''' Defines Facility and FacilityFloor as empty subclasses of their bases, each with a typed
''' collection. Each collection shadows the indexer (Nothing on error), resolves Current from mindex
''' after a MoveFirst reset when mindex equals Count, and creates its element type in NewBaseType.
''' FacilityFloors also offers AddFloor, which appends a floor only when its FacilityFloorID is not
''' already present.
''' </summary>
<Serializable()> _
Public Class Facility
    Inherits cFacility


End Class
''' <summary>
''' Typed collection of Facility that routes no children.
''' </summary>
<Serializable()> _
Public Class Facilitys
    Inherits FacilityCollection
    Public CollectionName As String = "Facilitys"
    Default Public Shadows Property Item(ByVal index As Integer) As Facility
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As Facility)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As Facility
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Facility
    End Sub

End Class
<Serializable()> _
Public Class FacilityFloor
    Inherits cFacilityFloor


End Class
''' <summary>
''' Typed collection of FacilityFloor, the only collection in this file with a method of its own.
''' </summary>
<Serializable()> _
Public Class FacilityFloors
    Inherits FacilityFloorCollection
    Public CollectionName As String = "FacilityFloors"
    Default Public Shadows Property Item(ByVal index As Integer) As FacilityFloor
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As FacilityFloor)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As FacilityFloor
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    ''' <summary>
    ''' Scans linearly by FacilityFloorID, skipping a floor whose ID is already known and appending
    ''' it otherwise. True is returned either way: with floors 1 and 2 present, AddFloor of floor 2
    ''' returns True and Count stays 2.
    ''' </summary>
    Public Function AddFloor(ByVal inputfloor As FacilityFloor) As Boolean
        For Each currentfacilityfloor As FacilityFloor In Me
            If currentfacilityfloor.FacilityFloorID = inputfloor.FacilityFloorID Then
                Return True
            End If
        Next
        Me.Add(inputfloor)
        Return True
    End Function
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object


    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New FacilityFloor
    End Sub

End Class
