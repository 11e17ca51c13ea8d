''' <summary>
''' Names the inherited network command type and wraps its collection, which can be filled by a
''' gateway selection keyed by session id; reads return UpdateNetworkCommand items or Nothing.
''' </summary>
<Serializable()> _
Public Class UpdateNetworkCommand
    Inherits cUpdateNetworkCommand
End Class

<Serializable()> _
Public Class UpdateNetworkCommands
    Inherits UpdateNetworkCommandCollection

    Public CollectionName As String = "UpdateNetworkCommands"

    Public Sub SelectByGateway(ByVal sessionid As String)
        Dim DAC As New DAC
        ' The selector "ByGateway" and the session id go to DAC.RunSproc with this collection as
        ' target; the gateway is identified through the session, not by a gateway key.
        DAC.RunSproc(Me, "ByGateway", sessionid, "", True)
    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As UpdateNetworkCommand
        Get
            Try
                Return CType(MyBase.Item(index), UpdateNetworkCommand)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As UpdateNetworkCommand)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As UpdateNetworkCommand
        ' Same wrap rule as the other collections: at Count, MoveFirst restarts the cursor, and
        ' Nothing means it could not, as when the collection is empty.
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
        obj = New UpdateNetworkCommand
    End Sub

End Class
