' Holds the fields of one message as a serializable value type with no behavior of its own.
' Because it is a Structure, each assignment or pass by value copies every field, so changes made
' to a copy do not reach the original.
Option Explicit On

''' <summary>
''' Serializable lets the runtime formatters write and read every field, so any field added here
''' becomes part of the serialized form and must itself be serializable.
''' </summary>
<Serializable()> _
Public Structure sMessage

    Public MessageID As String                          ' Unique Message ID
    Public RouteID As String
    Public GatewayID As String
    Public SPMID As String
    Public ObjectID As String
    Public MessageStatus As Integer
    Public SerialNumber As Integer
    Public SourceType As Integer
    Public SourceNumber As Integer
    Public TransType As Integer
    Public Transcode As Integer
    Public Description As String
    Public MessageDescription As String
    Public Detail As String
    ''' <summary>
    ''' Long gives a 64-bit range, wider than the Integer fields around it.
    ''' </summary>
    Public CardNumber As Long
    Public MessageType As Integer
    Public TimeStamp_GMT As Date
    Public TimeStamp_SPM As Date
    Public TimeStamp_Server As Date
    Public Status1 As Integer
    Public Status2 As Integer
    Public Priority As Integer
    Public DeviceTypeID As String
    Public VideoCameraID As String
    Public VideoCompositeID As String
    Public EnableSounds As Boolean
    Public CardHolderID As String
    Public AccessGroupID As String
    Public GatewayDescription As String
    Public SPMDescription As String
    Public GlobalLinkID As String
    Public FirstName As String
    Public MiddleName As String
    Public LastName As String
    Public GlobalLinkCardHolderID As String
    Public RecordingOption As Integer
    Public GlobalOption As Integer
    Public CardStatusID As String
    Public CardStatusDescription As String
    Public Imprint As String

    ' Used in Anti-Passback
    Public FacilityCode As Long
    Public TransactionNumber As Integer ' Not displayed in the Monitoring UI.  Used only in the Anti-Passback

End Structure
