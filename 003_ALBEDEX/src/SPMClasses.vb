' Typed wrappers over base classes defined elsewhere: SPM adds nothing to cSPM, and SPMs narrows
' the indexer to SPM, exposes the element under the collection's cursor through Current, and files
' child objects into the named collections of that current SPM.
Option Explicit On
Option Strict On


<Serializable()> Public Class SPM
    Inherits cSPM
End Class

<Serializable()> Public Class SPMs
    Inherits SPMCollection

   Public CollectionName As String = "SPMs"

   Default Public Overloads Property Item(ByVal index As Integer) As SPM
      Get
         Try
            ' Any exception from the base indexer or the cast returns Nothing instead of
            ' propagating, so a bad index reads as Nothing; the setter does not catch.
            Return CType(MyBase.Item(index), SPM)
         Catch
            Return Nothing
         End Try
      End Get
      Set(ByVal Value As SPM)
         MyBase.Item(index) = Value
      End Set
   End Property

#Region "       Navigation - Current, Move..."
   Public Function Current() As SPM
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
   ''' Needs Current to return an SPM. The child is added to the collection named by
   ''' childCollectionName, then the ByRef argument is replaced with a new empty object of that type
   ''' for the caller to fill; an unknown name changes nothing, and the result is always Nothing.
   ''' </summary>
   Public Overloads Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
      Select Case childCollectionName
         Case "HolidayCollection"
            Me.Current.HolidayCollection.Add(objChild)
            objChild = New Holiday
         Case "AreaControlCollection"
            Me.Current.AreaControlCollection.Add(objChild)
            objChild = New AreaControl
         Case "PanelCollection"
            Me.Current.PanelCollection.Add(objChild)
            objChild = New Panel
         Case "ScheduleCollection"
            Me.Current.ScheduleCollection.Add(objChild)
            objChild = New Schedule
         Case "CardFormatCollection"
            Me.Current.CardFormatCollection.Add(objChild)
            objChild = New CardFormat
         Case "UserAccountGroupSPMCollection"
            Me.Current.UserAccountGroupSPMCollection.Add(objChild)
            objChild = New UserAccountGroupSPM
         Case "ControllerPortCollection"
            Me.Current.ControllerPortCollection.Add(objChild)
            objChild = New ControllerPort
      End Select
      Return Nothing
   End Function

   Public Overrides Function AddNew() As Integer
   End Function

   Public Overrides Sub NewBaseType(ByRef obj As Object)
      obj = New SPM
   End Sub

End Class
