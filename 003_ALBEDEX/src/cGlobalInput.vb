''' <summary>
''' Wraps one sGlobalInput record holding an ID, a GMT timestamp and a type code. Setters write
''' through only when the value changes and then set mbDirty. The type is exposed as enumGlobalType,
''' which tells a normal input from a global lock or unlock. The ObjectBase overrides supply the
''' field list, a new GUID key and the key text.
''' </summary>
<Serializable()> _
Public Class cGlobalInput
    Inherits ObjectBase
    Public Enum enumGlobalType
        NormalInput = 0
        GlobalLock = 1
        GlobalUnlock = 2
    End Enum
    Private msData As sGlobalInput = Nothing

    Public Sub New()
        mClassName = "GlobalInput"
    End Sub
    Friend Sub New(ByVal sData As sGlobalInput)
        msData = sData
        mClassName = "GlobalInput"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
    End Sub

#Region "Properties"
    Public Property GlobalInputID() As String
        Get
            Return msData.GlobalInputID
        End Get
        Set(ByVal Value As String)
            If msData.GlobalInputID <> Value Then
                msData.GlobalInputID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property TimeStamp_GMT() As Date
        Get
            Return msData.TimeStamp_GMT
        End Get
        Set(ByVal Value As Date)
            If msData.TimeStamp_GMT <> Value Then
                msData.TimeStamp_GMT = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property GlobalInputType() As enumGlobalType
        Get
            ' The stored type is cast to the enum on every read. A stored number outside 0 to 2
            ' comes back as an unnamed enumGlobalType value rather than raising an error.
            Return CType(msData.GlobalInputType, enumGlobalType)
        End Get
        Set(ByVal Value As enumGlobalType)
            If msData.GlobalInputType <> Value Then
                msData.GlobalInputType = Value
                mbDirty = True
            End If
        End Set
    End Property

#End Region
    Public Overrides Sub NewPrimaryKey()
        GlobalInputID = System.Guid.NewGuid.ToString()
    End Sub
    Public Overrides Function ParamString() As String
        ' Three slots, indexes 0 to 2, ordered ID, type, timestamp; the consumer of the string
        ' relies on this order, not on the property order.
        Dim avIn(2) As Object
        avIn(0) = msData.GlobalInputID
        avIn(1) = msData.GlobalInputType
        avIn(2) = msData.TimeStamp_GMT
        Return CleanDataString(avIn)
    End Function
    Public Overrides Function PrimaryKeyString() As String
        If GlobalInputID Is Nothing Then
            Return ""
        Else
            Return GlobalInputID.ToString
        End If
    End Function
End Class
