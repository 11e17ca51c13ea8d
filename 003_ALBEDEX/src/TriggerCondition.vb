''' <summary>
''' Names the inherited condition type and wraps its collection so items are read back as
''' TriggerCondition, with no child collections accepted.
''' </summary>
<Serializable()> _
Public Class TriggerCondition
    Inherits cTriggerCondition
End Class

<Serializable()> _
Public Class TriggerConditions
    Inherits TriggerConditionCollection

    Public CollectionName As String = "TriggerConditions"

    Default Public Overloads Property Item(ByVal index As Integer) As TriggerCondition
        Get
            Try
                ' A failed cast or a rejected index is swallowed, so callers get Nothing rather
                ' than an exception.
                Return CType(MyBase.Item(index), TriggerCondition)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As TriggerCondition)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As TriggerCondition
        ' A position equal to Count means the cursor passed the end; MoveFirst wraps it back, and
        ' Nothing comes back only if that fails.
        If mindex = Count Then ' was this really the end?
            If Not MoveFirst() Then ' is this the end?
                Return Nothing
            Else
                Return Item(mindex)
            End If
        Else
            Return Item(mindex)
        End If
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New TriggerCondition
    End Sub

End Class
