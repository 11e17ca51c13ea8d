''' <summary>
''' Holds one message status-change record in a private data record and exposes each field as a
''' property. Each setter sets the inherited dirty flag only when the value really changes. The old
''' and new status integers, the user details, the notes and the update timestamp are plain fields
''' with no checks between them. The key and parameter overrides return empty strings and generate
''' nothing, so values reach the object only through its constructor or setters.
''' </summary>
<Serializable()> _
Public Class cReportMessageDetail
    Inherits ObjectBase

#Region "Class Member Declarations"
    ''' <summary>
    ''' Backing record for every property of this class.
    ''' </summary>
    Private msData As New sReportMessageDetail
#End Region

    Public Sub New()
        mClassName = "ReportMessageDetail"
    End Sub
    ''' <summary>
    ''' Adopts an existing record's values without setting the dirty flag.
    ''' </summary>
    Public Sub New(ByVal sData As sReportMessageDetail)
        msData = sData
        mClassName = "ReportMessageDetail"
    End Sub
    Public Sub New(ByVal reader As IDataReader)

    End Sub


#Region "Public Properties"
    Public Property MessageStatusDetailID() As String
        Get
            Return (msData.MessageStatusDetailID)
        End Get
        Set(ByVal Value As String)
            ' Compare before storing: Visual Basic treats Nothing and "" as equal strings here, so
            ' that swap neither stores nor marks the object dirty.
            If msData.MessageStatusDetailID <> Value Then
                msData.MessageStatusDetailID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property MessageID() As String
        Get
            Return (msData.MessageID)
        End Get
        Set(ByVal Value As String)
            If msData.MessageID <> Value Then
                msData.MessageID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserAccountID() As String
        Get
            Return (msData.UserAccountID)
        End Get
        Set(ByVal Value As String)
            If msData.UserAccountID <> Value Then
                msData.UserAccountID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' MessageStatusOld and MessageStatusNew are independent. Setting one never updates the other,
    ''' and equal values are accepted.
    ''' </summary>
    Public Property MessageStatusOld() As Integer
        Get
            Return (msData.MessageStatusOld)
        End Get
        Set(ByVal Value As Integer)
            If msData.MessageStatusOld <> Value Then
                msData.MessageStatusOld = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property MessageStatusNew() As Integer
        Get
            Return (msData.MessageStatusNew)
        End Get
        Set(ByVal Value As Integer)
            If msData.MessageStatusNew <> Value Then
                msData.MessageStatusNew = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Notes() As String
        Get
            Return (msData.Notes)
        End Get
        Set(ByVal Value As String)
            If msData.Notes <> Value Then
                msData.Notes = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Compared by exact date and time, so a timestamp one second later counts as a change.
    ''' </summary>
    Public Property UpdateTimeStamp() As Date
        Get
            Return (msData.UpdateTimeStamp)
        End Get
        Set(ByVal Value As Date)
            If msData.UpdateTimeStamp <> Value Then
                msData.UpdateTimeStamp = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return (msData.UserName)
        End Get
        Set(ByVal Value As String)
            If msData.UserName <> Value Then
                msData.UserName = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property IPAddress() As String
        Get
            Return (msData.IPAddress)
        End Get
        Set(ByVal Value As String)
            If msData.IPAddress <> Value Then
                msData.IPAddress = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property ObjectID() As String
        Get
            Return (msData.ObjectID)
        End Get
        Set(ByVal Value As String)
            If msData.ObjectID <> Value Then
                msData.ObjectID = Value
                mbDirty = True
            End If
        End Set
    End Property
#End Region

#Region "Serialization Methods"
    ''' <summary>
    ''' Generates no key; MessageStatusDetailID keeps its current value.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()

    End Sub
    ''' <summary>
    ''' Both this and PrimaryKeyString return an empty string whatever the field values are.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Return ""
    End Function
    Public Overrides Function PrimaryKeyString() As String
        Return ""
    End Function

#End Region

End Class
