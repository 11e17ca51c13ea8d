' Maps message status detail records to an object that tracks changes, and defines collections for
' messages and their status details. cMessageStatusDetail keeps its values in msData, and each
' setter writes only when the value differs, then sets mbDirty. It can load itself by key through
' DAC. ParamString, PrimaryKeyString and NewPrimaryKey are its overrides of ObjectBase.
' MessageCollection.AddChild files child objects under the current message and hands back a fresh
' empty child of the same kind.
Imports ZenreRix
Imports ALBEDEX
Imports System.Data


<Serializable()> _
Public Class cMessageStatusDetail
    Inherits ObjectBase

    Private msData As sMessageStatusDetail

    ''' <summary>
    ''' The parameterless form starts with msData set to Nothing; the second form takes msData from
    ''' an existing record.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msData = Nothing
        mClassName = "MessageStatusDetail"
    End Sub

    Public Sub New(sData As sMessageStatusDetail)
        MyBase.New()
        msData = sData
        mClassName = "MessageStatusDetail"
    End Sub

    Public Sub New(reader As IDataReader)
        MyBase.New()

    End Sub

    Public Property MessageStatusDetailID() As String
        Get
            Return msData.MessageStatusDetailID
        End Get
        Set(value As String)
            ' Comparing before writing means that assigning the same value leaves mbDirty
            ' unchanged; every setter below follows this pattern.
            If msData.MessageStatusDetailID <> value Then
                msData.MessageStatusDetailID = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property MessageID() As String
        Get
            Return msData.MessageID
        End Get
        Set(value As String)
            If msData.MessageID <> value Then
                msData.MessageID = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UserAccountID() As String
        Get
            Return msData.UserAccountID
        End Get
        Set(value As String)
            If msData.UserAccountID <> value Then
                msData.UserAccountID = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property MessageStatusOld() As Int32
        Get
            Return msData.MessageStatusOld
        End Get
        Set(value As Int32)
            If msData.MessageStatusOld <> value Then
                msData.MessageStatusOld = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property MessageStatusNew() As Int32
        Get
            Return msData.MessageStatusNew
        End Get
        Set(value As Int32)
            If msData.MessageStatusNew <> value Then
                msData.MessageStatusNew = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return msData.Notes
        End Get
        Set(value As String)
            If msData.Notes <> value Then
                msData.Notes = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UpdateTimeStamp() As DateTime
        Get
            Return msData.UpdateTimeStamp
        End Get
        Set(ByVal value As DateTime)
            If msData.UpdateTimeStamp <> value Then
                msData.UpdateTimeStamp = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return msData.UserName
        End Get
        Set(value As String)
            If msData.UserName <> value Then
                msData.UserName = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property IPAddress() As String
        Get
            Return msData.IPAddress
        End Get
        Set(value As String)
            If msData.IPAddress <> value Then
                msData.IPAddress = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property ObjectID() As String
        Get
            Return msData.ObjectID
        End Get
        Set(value As String)
            If msData.ObjectID <> value Then
                msData.ObjectID = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Function GetByKeyWithChildren(sID As String) As Boolean
        Try
            Dim l_DAC As New DAC
            With l_DAC
                ' Single quotes in sID are doubled before it goes into the quoted SQL literal, so
                ' an ID of a'b is sent as 'a''b'. LoadSchema runs before the first Read, and then
                ' LoadObject is passed this object.
                If .execReader("exec usp_MessageStatusDetail_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                    .LoadSchema()
                    .mdataReader.Read()
                    .LoadObject(Me)

                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            ' Any exception, from the query or from the load, comes back only as False, with no
            ' detail for the caller.
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function ParamString() As String
        ' Dim outBuff(9) makes ten slots, 0 through 9. The order is fixed and goes to
        ' CleanDataString as it is, so moving a field changes the resulting string.
        Dim outBuff(9) As Object

        outBuff(0) = msData.MessageStatusDetailID
        outBuff(1) = msData.MessageID
        outBuff(2) = msData.UserAccountID
        outBuff(3) = msData.MessageStatusOld
        outBuff(4) = msData.MessageStatusNew
        outBuff(5) = msData.Notes
        outBuff(6) = msData.UpdateTimeStamp
        outBuff(7) = msData.UserName
        outBuff(8) = msData.IPAddress
        outBuff(9) = msData.ObjectID
        Return CleanDataString(outBuff)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' A missing key yields an empty string rather than Nothing.
        If MessageStatusDetailID Is Nothing Then Return ""

        Return MessageStatusDetailID.ToString
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' Setting through the property, not msData directly, marks the object dirty, because the
        ' fresh GUID string differs from the current ID.
        MessageStatusDetailID = Guid.NewGuid().ToString()
    End Sub

End Class

<Serializable()> _
Public Class MessageCollection
    Inherits CollectionBase

    Public CollectionName As String = "MessageCollection"

    Default Public Shadows Property Item(ByVal index As Integer) As cMessage
        Get
            ' A bad index or an item of another type returns Nothing instead of throwing; the
            ' setter has no such guard.
            Try
                Return CType(MyBase.Item(index), cMessage)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

        Set(ByVal Value As cMessage)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim l_Message As New cMessage
        ' Adds a new empty cMessage and returns the value from Add minus one.
        Return Me.Add(l_Message) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        ' Hands a new empty cMessage back to the caller through ByRef.
        obj = New cMessage
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        ' Adds objChild to the matching child collection of Current, then replaces the caller's
        ' variable through ByRef with a new empty child of that kind, ready for the next one. An
        ' unknown name does nothing, and the function returns Nothing in every case.
        Select Case childCollectionName
            Case "MessageStatusDetailCollection"
                MyBase.Current.MessageStatusDetailCollection.Add(objChild)
                objChild = New cMessageStatusDetail
                Exit Select

            Case "FilterMessageTypeCollection"
                MyBase.Current.FilterMessageTypeCollection.Add(objChild)
                objChild = New cFilterMessageType

        End Select


        Return Nothing
    End Function

End Class

<Serializable()> _
Public Class MessageStatusDetailCollection
    Inherits CollectionBase
    Public CollectionName As String = "MessageStatusDetailCollection"

    Default Public Shadows Property Item(ByVal index As Integer) As cMessageStatusDetail
        Get
            Try
                Return CType(MyBase.Item(index), cMessageStatusDetail)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get

        Set(ByVal Value As cMessageStatusDetail)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddNew() As Integer
        Dim l_MessageStatusDetail As New cMessageStatusDetail
        Return Me.Add(l_MessageStatusDetail) - 1
    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New cMessageStatusDetail
    End Sub

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        ' Status details have no child collections here, so nothing is added and Nothing is
        ' returned.
        Return Nothing
    End Function

End Class
