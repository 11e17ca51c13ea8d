' Serializable global trigger type plus a typed collection. AddChild attaches
' GlobalTriggerCondition children to the trigger that Current returns.
Imports System.Data.SqlClient
<Serializable()> Public Class GlobalTrigger
    Inherits cGlobalTrigger

    Public Sub New()
        MyBase.New()
    End Sub
End Class

<Serializable()> Public Class GlobalTriggers
    Inherits GlobalTriggerCollection

    ''' <summary>
    ''' The stored name is GlobalTriggerCollection, the same string that AddChild matches below.
    ''' </summary>
    Public CollectionName As String = "GlobalTriggerCollection"
    Default Public Property Item(ByVal index As Integer) As GlobalTrigger
        Get
            Try
                Return CType(MyBase.Item(index), GlobalTrigger)
            Catch Ex As Exception
                'eat it?
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As GlobalTrigger)
            MyBase.Item(index) = Value
        End Set
    End Property

    Function Current() As GlobalTrigger
        If Mindex = Count Then
            If MoveFirst() = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Item(Mindex)
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            ' A child arriving under the name GlobalTriggerCollection is added to the current
            ' trigger's mGlobalTriggerConditionCollection. The caller's ByRef variable then
            ' receives a new GlobalTriggerCondition.
            Case "GlobalTriggerCollection"
                Current.mGlobalTriggerConditionCollection.Add(objChild)
                objChild = New GlobalTriggerCondition
        End Select

        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New GlobalTrigger
    End Sub

End Class
