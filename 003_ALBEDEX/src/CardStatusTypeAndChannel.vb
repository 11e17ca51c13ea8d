''' <summary>
''' Defines three entity types, CardStatus, CardType and Channel, each an empty subclass of its
''' base, each with a typed collection. Every collection shadows the base indexer to return its own
''' element type and turns any exception from the base lookup into Nothing. Each collection's
''' Current reads the element at the base cursor mindex, and NewBaseType hands base code a new
''' element of the right type through its ByRef argument. Only CardTypes attaches children,
''' appending them to the current CardType's CardFormatCollection.
''' </summary>
<Serializable()> _
Public Class CardStatus
    Inherits cCardStatus


End Class
<Serializable()> _
Public Class CardStatuss
    Inherits CardStatusCollection
    Public CollectionName As String = "CardStatuss"
    ''' <summary>
    ''' Shadows hides the base indexer only for references typed as CardStatuss, so code holding a
    ''' CardStatusCollection reference still reaches the base property. Any error, such as an index
    ''' the base rejects, comes back as Nothing.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As CardStatus
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As CardStatus)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As CardStatus
        ' With mindex equal to Count, for example both 3 in a three-item list, MoveFirst is called
        ' first. Nothing is returned if it reports False; otherwise the read falls through to
        ' Item.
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
        obj = New CardStatus
    End Sub
End Class

'********************************************************************************


<Serializable()> _
Public Class CardType
    Inherits cCardType


End Class
<Serializable()> _
Public Class CardTypes
    Inherits CardTypeCollection
    Public CollectionName As String = "CardTypes"
    Default Public Shadows Property Item(ByVal index As Integer) As CardType
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As CardType)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As CardType
        If Me.mindex = Me.Count Then
            If Me.MoveFirst = False Then
                Current = Nothing
                Exit Function
            End If
        End If
        Current = Me.Item(Me.mindex)
    End Function
    ''' <summary>
    ''' Adds objChild to the CardFormatCollection of whatever Current returns, then replaces the
    ''' caller's reference with a new CardFormat through ByRef so the next child can be filled.
    ''' Names other than "CardFormatCollection" are ignored.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Select Case childCollectionName
            Case "CardFormatCollection"
                Me.Current.CardFormatCollection.Add(objChild)
                objChild = New CardFormat
        End Select
    End Function
    Public Overrides Function AddNew() As Integer
    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New CardType
    End Sub
End Class

'********************************************************************************

<Serializable()> _
Public Class Channel
    Inherits cChannel


End Class
<Serializable()> _
Public Class Channels
    Inherits ChannelCollection
    Public CollectionName As String = "Channels"
    Default Public Shadows Property Item(ByVal index As Integer) As Channel
        Get
            Try
                Item = MyBase.Item(index)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As Channel)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As Channel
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
        obj = New Channel
    End Sub

End Class
