Imports System.Xml.Serialization

''' <summary>
''' A gateway's communication channel and the SPMs on it.
''' </summary>
<Serializable()> _
Public Class cChannel
    Inherits ObjectBase

    ''' <summary>
    ''' The channel's own stored values. The SPM list is kept apart in mSPMCollection and is not
    ''' part of ParamString.
    ''' </summary>
    Private msData As sChannel

    ''' <summary>
    ''' Read through SPMCollection, which creates it on demand. Code reading this field directly can
    ''' see Nothing.
    ''' </summary>
    Public mSPMCollection As SPMCollection

    Public Sub New()
        MyBase.New()
        msData = New sChannel
        mClassName = "Channel"
    End Sub

    Public Sub New(ByVal sData As sChannel)
        MyBase.New()
        msData = sData
        mClassName = "Channel"
    End Sub

    ''' <summary>
    ''' XmlSerializer writes each item as an SPM element of type cSPM. When a child result set names
    ''' this property in CollectionName, DAC reaches the getter by CallByName, which creates the
    ''' collection first if needed.
    ''' </summary>
    <XmlArrayItem("SPM", GetType(cSPM))> _
    Public Property SPMCollection() As SPMCollection
        Get
            If mSPMCollection Is Nothing Then mSPMCollection = New SPMCollection
            Return mSPMCollection
        End Get
        Set(ByVal value As SPMCollection)
            ' Setting Nothing is allowed; the next get then makes a fresh empty collection.
            mSPMCollection = value
        End Set
    End Property

    ''' <summary>
    ''' The ReadOnly attribute only affects property grids; code and DAC.LoadObject can still set
    ''' the key.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    Public Property ChannelID() As String
        Get
            Return msData.ChannelID
        End Get
        Set(ByVal value As String)
            ' An unchanged key keeps the object clean.
            If msData.ChannelID = value Then Exit Property
            msData.ChannelID = value
            mbDirty = True
        End Set
    End Property

    Public Property GatewayID() As String
        Get
            Return msData.GatewayID
        End Get
        Set(ByVal value As String)
            If msData.GatewayID = value Then Exit Property
            msData.GatewayID = value
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Boolean and sent by CleanDataString as 1 or 0.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal value As Boolean)
            If msData.Enabled = value Then Exit Property
            msData.Enabled = value
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Free text. In ParamString it is quoted with quotes doubled, so O'Brien goes out as
    ''' 'O''Brien'.
    ''' </summary>
    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal value As String)
            If msData.Description = value Then Exit Property
            msData.Description = value
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Bracketed because Type is a keyword. DAC.SetMember still matches a column named Type,
    ''' ignoring case.
    ''' </summary>
    Public Property [Type]() As Integer
        Get
            Return msData.[Type]
        End Get
        Set(ByVal value As Integer)
            ' The comparison skips marking dirty when the value repeats.
            If msData.[Type] = value Then Exit Property
            msData.[Type] = value
            mbDirty = True
        End Set
    End Property

    Public Property Port_Local() As Integer
        Get
            Return msData.Port_Local
        End Get
        Set(ByVal value As Integer)
            If msData.Port_Local = value Then Exit Property
            msData.Port_Local = value
            mbDirty = True
        End Set
    End Property

    Public Property Port_Remote() As Integer
        Get
            Return msData.Port_Remote
        End Get
        Set(ByVal value As Integer)
            If msData.Port_Remote = value Then Exit Property
            msData.Port_Remote = value
            mbDirty = True
        End Set
    End Property

    Public Property BaudRate() As Integer
        Get
            Return msData.BaudRate
        End Get
        Set(ByVal value As Integer)
            If msData.BaudRate = value Then Exit Property
            msData.BaudRate = value
            mbDirty = True
        End Set
    End Property

    Public Property Timeout_Offline() As Integer
        Get
            Return msData.Timeout_Offline
        End Get
        Set(ByVal value As Integer)
            If msData.Timeout_Offline = value Then Exit Property
            msData.Timeout_Offline = value
            mbDirty = True
        End Set
    End Property

    Public Property Timeout_Network() As Integer
        Get
            Return msData.Timeout_Network
        End Get
        Set(ByVal value As Integer)
            If msData.Timeout_Network = value Then Exit Property
            msData.Timeout_Network = value
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Quoted like Description. Nothing goes out as NULL rather than ''.
    ''' </summary>
    Public Property ModemName() As String
        Get
            Return msData.ModemName
        End Get
        Set(ByVal value As String)
            If msData.ModemName = value Then Exit Property
            msData.ModemName = value
            mbDirty = True
        End Set
    End Property

    Public Property RTSMode() As Integer
        Get
            Return msData.RTSMode
        End Get
        Set(ByVal value As Integer)
            If msData.RTSMode = value Then Exit Property
            msData.RTSMode = value
            mbDirty = True
        End Set
    End Property

    Public Property ChannelNumber() As Integer
        Get
            Return msData.ChannelNumber
        End Get
        Set(ByVal value As Integer)
            If msData.ChannelNumber = value Then Exit Property
            msData.ChannelNumber = value
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Sent as 1 or 0, like Enabled.
    ''' </summary>
    Public Property TLSRequired() As Boolean
        Get
            Return msData.TLSRequired
        End Get
        Set(ByVal value As Boolean)
            If msData.TLSRequired = value Then Exit Property
            msData.TLSRequired = value
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Saved as 1 or 0 beside TLSRequired; each is set and compared on its own.
    ''' </summary>
    Public Property TLSCertificateVerification() As Boolean
        Get
            Return msData.TLSCertificateVerification
        End Get
        Set(ByVal value As Boolean)
            If msData.TLSCertificateVerification = value Then Exit Property
            msData.TLSCertificateVerification = value
            mbDirty = True
        End Set
    End Property

    Public Overrides Function ParamString() As String
        ' Fifteen values in the procedure's parameter order. Inserting or removing a property here
        ' without changing the procedure shifts every later argument. Numbers are written as
        ' invariant text, Booleans as 1 or 0.
        Return CleanDataString(New Object() {msData.ChannelID, msData.GatewayID, msData.Enabled, msData.Description, msData.[Type], msData.Port_Local, msData.Port_Remote, msData.BaudRate, msData.Timeout_Offline, msData.Timeout_Network, msData.ModemName, msData.RTSMode, msData.ChannelNumber, msData.TLSRequired, msData.TLSCertificateVerification})
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Nothing becomes "", which makes Save call NewPrimaryKey first.
        Return If(ChannelID, "")
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' A new GUID string set through the setter, so the channel is marked dirty before Save
        ' runs.
        ChannelID = System.Guid.NewGuid.ToString
    End Sub

End Class
