''' <summary>
''' One row of a message trace. It carries the same message, card and cardholder fields as
''' cReportMessage, plus the gateway, SPM and message IDs, but it has no linked video clips.
''' </summary>
<Serializable()> _
Public Class cReportMessageTrace
    Inherits ObjectBase

#Region "Class Member Declarations"
    ''' <summary>
    ''' All property values live in this single field, and every getter and setter reads or writes
    ''' it. The field initializer gives the parameterless and reader constructors a fresh,
    ''' default-valued instance to work on.
    ''' </summary>
    Private msData As New sReportMessageTrace
#End Region

    ''' <summary>
    ''' Only mClassName is set here. Every property then returns the default value of its
    ''' sReportMessageTrace field until a setter or the other constructor supplies data.
    ''' </summary>
    Public Sub New()
        mClassName = "ReportMessageTrace"
    End Sub
    ''' <summary>
    ''' The whole sData value is assigned at once instead of going through the property setters, so
    ''' building an object from existing data does not set mbDirty. mClassName is assigned the same
    ''' name as in the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal sData As sReportMessageTrace)
        msData = sData
        mClassName = "ReportMessageTrace"
    End Sub
    Public Sub New(ByVal reader As IDataReader)

    End Sub


#Region "Public Properties"
    ''' <summary>
    ''' Each checked setter marks the object dirty only when the value changes. For strings, Nothing
    ''' and "" compare equal, so replacing one with the other is ignored.
    ''' </summary>
    Public Property GatewayDescription() As String
        Get
            ' Getters return the stored value unchanged. A string field that was never set comes
            ' back as whatever the default sReportMessageTrace holds, with no substitution.
            Return (msData.GatewayDescription)
        End Get
        Set(ByVal Value As String)
            ' String inequality here follows the Option Compare setting in effect for the file.
            ' Under the default binary mode, changing "abc" to "ABC" counts as a change and marks
            ' the object dirty. A setter only ever sets mbDirty to True and never clears it, so
            ' the flag stays set until code outside this class resets it.
            If msData.GatewayDescription <> Value Then
                msData.GatewayDescription = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property SPMDescription() As String
        Get
            Return (msData.SPMDescription)
        End Get
        Set(ByVal Value As String)
            If msData.SPMDescription <> Value Then
                msData.SPMDescription = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Description() As String
        Get
            Return (msData.Description)
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property MessageDescription() As String
        Get
            Return (msData.MessageDescription)
        End Get
        Set(ByVal Value As String)
            If msData.MessageDescription <> Value Then
                msData.MessageDescription = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Detail() As String
        Get
            Return (msData.Detail)
        End Get
        Set(ByVal Value As String)
            If msData.Detail <> Value Then
                msData.Detail = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' SerialNumber is an Integer, so values outside the 32-bit signed range cannot be stored.
    ''' Assigning a larger Long from calling code fails with an overflow at the conversion, and the
    ''' field keeps its old value.
    ''' </summary>
    Public Property SerialNumber() As Integer
        Get
            Return (msData.SerialNumber)
        End Get
        Set(ByVal Value As Integer)
            If msData.SerialNumber <> Value Then
                msData.SerialNumber = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' CardNumber and FacilityCode are Long, not Integer, so card values above 2147483647 fit
    ''' without overflow. CardNumber is compared before it is stored, so it marks the object dirty
    ''' only when the value really changes.
    ''' </summary>
    Public Property CardNumber() As Long
        Get
            Return (msData.CardNumber)
        End Get
        Set(ByVal Value As Long)
            If msData.CardNumber <> Value Then
                msData.CardNumber = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The GMT, SPM and server timestamps are stored separately. None is derived from another, and
    ''' setting one leaves the others unchanged.
    ''' </summary>
    Public Property TimeStamp_GMT() As Date
        Get
            Return (msData.TimeStamp_GMT)
        End Get
        Set(ByVal Value As Date)
            ' Date inequality compares only ticks, not Kind. Setting a value with the same ticks
            ' but a different Kind, for example a UTC date in place of an equal unspecified one,
            ' fails the test. The assignment is then skipped entirely, and the stored Kind stays
            ' as it was.
            If msData.TimeStamp_GMT <> Value Then
                msData.TimeStamp_GMT = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property TimeStamp_SPM() As Date
        Get
            Return (msData.TimeStamp_SPM)
        End Get
        Set(ByVal Value As Date)
            If msData.TimeStamp_SPM <> Value Then
                msData.TimeStamp_SPM = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property TimeStamp_Server() As Date
        Get
            Return (msData.TimeStamp_Server)
        End Get
        Set(ByVal Value As Date)
            If msData.TimeStamp_Server <> Value Then
                msData.TimeStamp_Server = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Here, unlike in cReportMessage, changing MessageID does mark the object dirty.
    ''' </summary>
    Public Property MessageID() As String
        Get
            Return (msData.MessageID)
        End Get
        Set(ByVal Value As String)
            ' As with the other ID strings, the setter neither validates nor trims the value. Any
            ' string, including Nothing, is stored as given once it differs from the current one.
            If msData.MessageID <> Value Then
                msData.MessageID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property GatewayID() As String
        Get
            Return (msData.GatewayID)
        End Get
        Set(ByVal Value As String)
            If msData.GatewayID <> Value Then
                msData.GatewayID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property SPMID() As String
        Get
            Return (msData.SPMID)
        End Get
        Set(ByVal Value As String)
            If msData.SPMID <> Value Then
                msData.SPMID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property AccessGroupID() As String
        Get
            Return (msData.AccessGroupID)
        End Get
        Set(ByVal Value As String)
            If msData.AccessGroupID <> Value Then
                msData.AccessGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CardholderID() As String
        Get
            Return (msData.CardholderID)
        End Get
        Set(ByVal Value As String)
            If msData.CardholderID <> Value Then
                msData.CardholderID = Value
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
    ''' <summary>
    ''' MessageType and Priority are plain Integers with no range check. Any value, including zero
    ''' or a negative number, is stored and marks the object dirty when it differs from the current
    ''' one.
    ''' </summary>
    Public Property MessageType() As Integer
        Get
            Return (msData.MessageType)
        End Get
        Set(ByVal Value As Integer)
            If msData.MessageType <> Value Then
                msData.MessageType = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property VideoCameraID() As String
        Get
            Return (msData.VideoCameraID)
        End Get
        Set(ByVal Value As String)
            If msData.VideoCameraID <> Value Then
                msData.VideoCameraID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property VideoCompositeID() As String
        Get
            Return (msData.VideoCompositeID)
        End Get
        Set(ByVal Value As String)
            If msData.VideoCompositeID <> Value Then
                msData.VideoCompositeID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property FirstName() As String
        Get
            Return (msData.FirstName)
        End Get
        Set(ByVal Value As String)
            If msData.FirstName <> Value Then
                msData.FirstName = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property MiddleName() As String
        Get
            Return (msData.MiddleName)
        End Get
        Set(ByVal Value As String)
            If msData.MiddleName <> Value Then
                msData.MiddleName = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property LastName() As String
        Get
            Return (msData.LastName)
        End Get
        Set(ByVal Value As String)
            If msData.LastName <> Value Then
                msData.LastName = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property DeviceTypeID() As String
        Get
            Return (msData.DeviceTypeID)
        End Get
        Set(ByVal Value As String)
            If msData.DeviceTypeID <> Value Then
                msData.DeviceTypeID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Priority() As Integer
        Get
            Return (msData.Priority)
        End Get
        Set(ByVal Value As Integer)
            If msData.Priority <> Value Then
                msData.Priority = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The card status, imprint and facility code setters assign directly, without comparing or
    ''' marking the object dirty.
    ''' </summary>
    Public Property CardStatusDescription() As String
        Get
            Return (msData.CardStatusDescription)
        End Get
        Set(ByVal Value As String)
            ' Each assignment here replaces the stored value even when it is identical. An object
            ' changed only through these four properties still looks unmodified to any code that
            ' checks mbDirty.
            msData.CardStatusDescription = Value
        End Set
    End Property
    Public Property CardStatusID() As String
        Get
            Return (msData.CardStatusID)
        End Get
        Set(ByVal Value As String)
            msData.CardStatusID = Value
        End Set
    End Property
    Public Property Imprint() As String
        Get
            Return (msData.Imprint)
        End Get
        Set(ByVal Value As String)
            msData.Imprint = Value
        End Set
    End Property
    ''' <summary>
    ''' FacilityCode is stored as a Long exactly as given. Unlike the other numeric properties, it
    ''' never affects mbDirty, so a new facility code alone does not make the object count as
    ''' changed.
    ''' </summary>
    Public Property FacilityCode() As Long
        Get
            Return (msData.FacilityCode)
        End Get
        Set(ByVal Value As Long)
            msData.FacilityCode = Value
        End Set
    End Property
#End Region

#Region "Serialization Methods"
    ''' <summary>
    ''' This class has no key of its own. NewPrimaryKey does nothing, and ParamString and
    ''' PrimaryKeyString return empty strings.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()

    End Sub
    ''' <summary>
    ''' The same empty result is returned whatever the stored field values are. Code that builds a
    ''' command from ParamString therefore gets no parameters from this object.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Return ""
    End Function
    ''' <summary>
    ''' The empty result does not depend on msData either, so two different instances cannot be told
    ''' apart by PrimaryKeyString.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        Return ""
    End Function


#End Region

End Class
