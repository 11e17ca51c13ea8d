''' <summary>
''' Holds row counts from a counter query, each paired with the key the count belongs to: a message
''' type number, a string ID or a card number. CounterResultBase keeps the quantity and a row key
''' that is generated the first time it is read. Each subclass adds its own key and extends
''' ParamString so that the quantity comes before that key. CounterResults.Search runs
''' usp_Counters_Messages against the current catalog and turns each reader row into the subclass
''' chosen by the type code. Every setter raises the inherited mbDirty flag only when the value
''' changes, so writing the same value again leaves the object clean.
''' </summary>
<Serializable()> _
Public Class CounterResultBase
    Inherits ObjectBase
    ''' <summary>
    ''' Stays Nothing until NewPrimaryKey runs or a value is assigned; PrimaryKeyString turns that
    ''' state into an empty string.
    ''' </summary>
    Private m_ResultID As String
    Private m_nQuantity As Int32


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Replaces any existing key with a fresh GUID string. The ResultID getter calls this when the
    ''' field is Nothing or empty, so that getter never returns a blank key.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        m_ResultID = Guid.NewGuid.ToString()
    End Sub

    Public Property ResultID() As String
        Get
            If String.IsNullOrEmpty(m_ResultID) Then
                NewPrimaryKey()
            End If
            Return m_ResultID
        End Get
        Set(ByVal Value As String)
            ' Comparing before assigning keeps mbDirty false when the same ID is written again; VB
            ' string comparison treats Nothing as an empty string here.
            If m_ResultID <> Value Then
                m_ResultID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Quantity() As Int32
        Get
            Return m_nQuantity
        End Get
        Set(ByVal Value As Int32)
            If m_nQuantity <> Value Then
                m_nQuantity = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Passes only the quantity to CleanDataString; subclasses override this to add their own key
    ''' after the quantity.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Return CleanDataString(New Object() {m_nQuantity})
    End Function
    ''' <summary>
    ''' Unlike the ResultID getter, this does not create a key, so an object whose key was never
    ''' read or set gives an empty string.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        If m_ResultID Is Nothing Then
            Return ""
        Else
            Return m_ResultID.ToString
        End If
    End Function
End Class
<Serializable()> _
Public Class CounterResult
    Inherits CounterResultBase
    ''' <summary>
    ''' Message type read from column 1 when Search runs with type code 1.
    ''' </summary>
    Private m_nMessageType As Int32

    Public Property MessageType() As Int32
        Get
            Return m_nMessageType
        End Get
        Set(ByVal Value As Int32)
            If m_nMessageType <> Value Then
                m_nMessageType = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Overrides Function ParamString() As String
        ' Reads Quantity through the property because the base field is private to
        ' CounterResultBase.
        Return CleanDataString(New Object() {Quantity, m_nMessageType})
    End Function

End Class

<Serializable()> _
Public Class CounterResultGUID
    Inherits CounterResultBase
    ''' <summary>
    ''' Holds column 1 as text for type codes 2 to 6 and 8.
    ''' </summary>
    Private m_sID As String


    Public Property ID() As String
        Get
            Return m_sID
        End Get
        Set(ByVal Value As String)
            If m_sID <> Value Then
                m_sID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Overrides Function ParamString() As String
        Return CleanDataString(New Object() {Quantity, m_sID})
    End Function
End Class

<Serializable()> _
Public Class CounterResultCardNumber
    Inherits CounterResultBase
    ''' <summary>
    ''' Card number read from column 1 as a 64-bit integer for type code 7.
    ''' </summary>
    Private m_ulCard As Int64

    Public Property CardNumber() As Int64
        Get
            Return m_ulCard
        End Get
        Set(ByVal Value As Int64)
            If m_ulCard <> Value Then
                m_ulCard = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Overrides Function ParamString() As String
        Return CleanDataString(New Object() {Quantity, m_ulCard})
    End Function
End Class

<Serializable()> _
Public Class CounterResults
    Inherits CollectionBase
    ''' <summary>
    ''' Public name field set in the constructor; each collection in these files gives it a fixed
    ''' value of its own.
    ''' </summary>
    Public CollectionName As String

    Public Sub New()
        CollectionName = "CounterResultCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As CounterResultBase
        Get
            ' Any failure while reading or casting, including an index outside the list, yields
            ' Nothing rather than an exception, so callers must check for Nothing.
            Try
                Return CType(MyBase.Item(index), CounterResultBase)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As CounterResultBase)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        ' Creates the base type rather than a subclass, so an item added this way carries only
        ' ResultID and Quantity.
        Dim obj As New CounterResultBase
        Return Add(obj) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New CounterResultBase
    End Sub

    ''' <summary>
    ''' Counter results have no child collections, so any child passed in is ignored and Nothing is
    ''' returned.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' Appends to whatever the collection already holds and does not clear earlier results. nType
    ''' chooses both the procedure's type argument and the subclass each row becomes; bSortOnResult
    ''' sets the third procedure argument.
    ''' </summary>
    Public Sub Search(ByVal sessionid As String, ByVal nType As Int32, ByVal bSortOnResult As Boolean)

        Dim db As New DAC

        ' Single quotes in the catalog name are doubled so the name stays inside its quoted
        ' literal; a catalog named ab'c is sent as 'ab''c'.
        Dim DBname As String = Replace(db.InitialCatalog, "'", "''")
        ' The two calls differ only in the third argument, 1 or 0; the fourth is always 0. With
        ' nType 3 and sorting on, the text is usp_Counters_Messages 'name', 3, 1, 0.
        If bSortOnResult = True Then
            db.execReader("usp_Counters_Messages '" & DBname & "', " & nType.ToString & ", 1, 0", "", "", "", "", "")
        Else
            db.execReader("usp_Counters_Messages '" & DBname & "', " & nType.ToString & ", 0, 0", "", "", "", "", "")
        End If

        ' Column 0 is the quantity as Int32 in every branch, while the type of column 1 depends on
        ' nType. An nType outside 1 to 8 reads no rows and leaves the collection unchanged.
        Select Case nType
            Case 1 'message
                While db.mdataReader.Read
                    ' A row whose columns can't be read as the expected types throws inside the
                    ' Try and is left out, and the loop goes on with the next row.
                    Try
                        Dim c As New CounterResult
                        c.Quantity = db.mdataReader.GetInt32(0)
                        c.MessageType = db.mdataReader.GetInt32(1) 'message type
                        Add(c)
                    Catch ex As Exception
                    End Try
                End While
            Case 2, 3, 4, 5, 6, 8
                While db.mdataReader.Read
                    Try
                        Dim c As New CounterResultGUID
                        c.Quantity = db.mdataReader.GetInt32(0)
                        ' Column 1 is converted with ToString instead of a typed getter, so a
                        ' column of any type is accepted as text.
                        c.ID = db.mdataReader(1).ToString  ' GUID as string
                        Add(c)
                    Catch ex As Exception
                    End Try
                End While
            Case 7 'devices
                While db.mdataReader.Read
                    Try
                        Dim c As New CounterResultCardNumber
                        c.Quantity = db.mdataReader.GetInt32(0)
                        c.CardNumber = db.mdataReader.GetInt64(1) 'device cardnumber
                        Add(c)
                    Catch ex As Exception
                    End Try
                End While
        End Select
        ' Runs after every branch, including an unmatched nType. It is not reached if execReader
        ' itself throws.
        If db.mdataReader IsNot Nothing Then db.mdataReader.Close()
    End Sub
End Class

''' <summary>
''' Typed list of CounterResultGUID items, with the same indexer as CounterResults that returns
''' Nothing on failure.
''' </summary>
Public Class CounterResultGUIDs
    Inherits CollectionBase
    Public CollectionName As String

    Public Sub New()
        CollectionName = "CounterResultGUIDCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As CounterResultGUID
        Get
            Try
                Return CType(MyBase.Item(index), CounterResultGUID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As CounterResultGUID)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim obj As New CounterResultGUID
        Return Add(obj) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New CounterResultGUID
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

End Class

''' <summary>
''' Typed list of CounterResultCardNumber items; AddNew and NewBaseType both create that subclass
''' instead of the base type.
''' </summary>
Public Class CounterResultCardNumbers
    Inherits CollectionBase
    Public CollectionName As String

    Public Sub New()
        CollectionName = "CounterResultCardNumberCollection"
    End Sub

    Default Public Property Item(ByVal index As Integer) As CounterResultCardNumber
        Get
            Try
                Return CType(MyBase.Item(index), CounterResultCardNumber)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As CounterResultCardNumber)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim obj As New CounterResultCardNumber
        Return Add(obj) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New CounterResultCardNumber
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
End Class
