' Typed wrappers over base classes defined elsewhere: State adds nothing to cState, and States
' narrows the indexer to State and exposes the element under the cursor through Current.
Option Explicit On
Option Strict On

<Serializable()> Public Class State
    Inherits cState
End Class

<Serializable()> Public Class States
    Inherits StateCollection

   Public CollectionName As String = "States"

   Default Public Overloads Property Item(ByVal index As Integer) As State
      Get
         Try
            ' Exceptions from the base indexer or the cast return Nothing.
            Return CType(MyBase.Item(index), State)
         Catch
            Return Nothing
         End Try
      End Get
      Set(ByVal Value As State)
         MyBase.Item(index) = Value
      End Set
   End Property

#Region "       Navigation - Current, Move..."
   Public Function Current() As State
      If Me.mindex = Me.Count Then
         'We are at the end of the cursor, always return nothing
         If Not MoveFirst() Then
            Return Nothing
         End If
      End If

      Return (Me.Item(Me.mindex))
   End Function
#End Region

   ''' <summary>
   ''' States has no child collections, so AddChild ignores its arguments and always returns
   ''' Nothing.
   ''' </summary>
   Public Overloads Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
      Return Nothing
   End Function

   Public Overrides Function AddNew() As Integer
   End Function

   Public Overrides Sub NewBaseType(ByRef obj As Object)
      obj = New State
   End Sub

End Class
