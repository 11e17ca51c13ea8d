''' <summary>
''' Names the inherited SPM type and wraps its collection with typed reads, a wrapping cursor and a
''' factory for new items.
''' </summary>
<Serializable()> _
Public Class UserAccountGroupSPM
    Inherits cUserAccountGroupSPM
End Class

<Serializable()> _
Public Class UserAccountGroupSPMs
    Inherits UserAccountGroupSPMCollection

    Public CollectionName As String = "UserAccountGroupSPMs"

    Default Public Overloads Property Item(ByVal index As Integer) As UserAccountGroupSPM
        Get
            Try
                Return CType(MyBase.Item(index), UserAccountGroupSPM)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As UserAccountGroupSPM)
            ' The setter has no guard, so errors from the base indexer reach the caller, unlike
            ' the getter.
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Shadows Function Current() As UserAccountGroupSPM
        ' When the cursor equals Count it is moved back to the first item; Nothing is returned
        ' only if MoveFirst fails.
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
        obj = New UserAccountGroupSPM
    End Sub

End Class
