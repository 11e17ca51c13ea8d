''' <summary>
''' Typed collection of Procedure records that also attaches child actions and trigger conditions to
''' whichever procedure is current. The indexer yields Nothing on any base exception, and Current
''' rewinds with MoveFirst when the cursor equals Count. NewBaseType supplies Procedure instances.
''' </summary>
<Serializable()> _
Public Class Procedures
    Inherits ProcedureCollection

    Public CollectionName As String = "Procedures"

    Default Public Overloads Property Item(ByVal index As Integer) As Procedure
        Get
            Try
                Return MyBase.Item(index)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(Value As Procedure)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overloads Function Current() As Procedure
        If mindex = Count AndAlso Not MoveFirst() Then
            Return Nothing
        Else
            Return Item(mindex)
        End If
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' Sends a child to the current procedure's action list or trigger-condition list, chosen
        ' by collection name. It then replaces objChild, through ByRef, with a new empty object of
        ' the same kind for the next child. Other names add nothing.
        Select Case childCollectionName
            Case "ProcedureActionCollection"
                Current.ProcedureActionCollection.Add(objChild)
                objChild = New ProcedureAction
            Case "TriggerConditionCollection"
                Current.TriggerConditionCollection.Add(objChild)
                objChild = New TriggerCondition
        End Select
        Return Nothing
    End Function


    Public Overrides Function AddNew() As Integer
        Return 0
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New ALBEDEX.Procedure
    End Sub

End Class
