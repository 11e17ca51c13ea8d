' Typed wrapper over CardFormatCollection that hands out CardFormat objects. The shadowed indexer
' casts base items, NewBaseType creates new CardFormat instances, and Current returns to the first
' item once the cursor equals Count.
Imports Microsoft.VisualBasic
<Serializable()>  _
Public Class CardFormats
    Inherits CardFormatCollection

    Public CollectionName As String

    Public Sub New()
		MyBase.New()
        CollectionName = "CardFormats"
	End Sub

    Default Public Shadows Property Item(ByVal index As Integer) As CardFormat
        Get
            ' Failed lookups or casts return Nothing instead of throwing.
            Try
                Return CType(MyBase.Item(index), CardFormat)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As CardFormat)
            MyBase.Item(index) = CType(Value, CardFormat)
        End Set
    End Property

    Public Shadows Function Current() As CardFormat
        ' When mindex has reached Count, MoveFirst is called, and if it reports False, Current
        ' returns Nothing.
        If mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Return Nothing
            End If
        End If
        Return Item(mindex)
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New CardFormat
    End Sub

End Class
