' Serializable instruction type plus a typed collection whose indexer casts base items and returns
' Nothing on failure.
Imports System.Data.SqlClient
<Serializable()> Public Class Instruction
    Inherits cInstruction

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class Instructions
    Inherits InstructionCollection

    Public CollectionName As String = "Instructions"

    Default Public Property Item(ByVal index As Integer) As Instruction
        Get
            Try
                Return CType(MyBase.Item(index), Instruction)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Instruction)
            MyBase.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' If Mindex equals Count and MoveFirst returns False, the result is Nothing; otherwise it is
    ''' the item at Mindex.
    ''' </summary>
    Function Current() As Instruction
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

    ''' <summary>
    ''' Gives the caller a new Instruction through the ByRef parameter.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Instruction
    End Sub

End Class
