''' <summary>
''' Holds an OSDP pass-through message for one reader and renders it as a "337" command line. The
''' message carries a sequence number, role, message type and payload. Only ReaderNumber is
''' range-checked; the other values are taken as given.
''' </summary>
<Serializable()> _
Public Class Command_OSDP_Passthrough
    Inherits baseCommand
    Public Enum enReaderRole
        enPrimary = 0
        enAlternate = 1
    End Enum
    Private _readerrole As enReaderRole

    Public Enum enMessageType
        enOSDP_MFG = 0
        enOSDP_XWR = 1
    End Enum
    Private _messagetype As enMessageType
    Private _rdrnumber As Int16
    Private _sequencenumber As Integer
    Private _datalength As Integer
    Private _datapassthrough As String


    Public Property ReaderRole() As enReaderRole
        Get
            Return _readerrole
        End Get
        Set(ByVal Value As enReaderRole)
            _readerrole = Value
        End Set
    End Property

    Public Property MessageType() As enMessageType
        Get
            Return _messagetype
        End Get
        Set(ByVal Value As enMessageType)
            _messagetype = Value
        End Set
    End Property

    Public Property ReaderNumber() As Int16
        Get
            Return _rdrnumber
        End Get
        Set(ByVal Value As Int16)
            ' Readers 0 through 63 are accepted; other values are silently ignored.
            If Value > -1 And Value < 64 Then
                _rdrnumber = Value
            End If
        End Set
    End Property
    Public Property SequenceNumber() As Integer
        Get
            Return _sequencenumber
        End Get
        Set(ByVal Value As Integer)
            _sequencenumber = Value
        End Set
    End Property
    Public Property DataLength() As Integer
        Get
            Return _datalength
        End Get
        Set(ByVal Value As Integer)
            ' Stored as set rather than derived from DataPassThrough, so the caller must keep it
            ' consistent with the payload.
            _datalength = Value
        End Set
    End Property

    Public Property DataPassThrough() As String
        Get
            Return _datapassthrough
        End Get
        Set(ByVal Value As String)
            _datapassthrough = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' The field order differs from the declaration order: reader, sequence, role, type,
        ' length, data. For example, SPM 1, reader 3, sequence 7, enAlternate, enOSDP_XWR, length
        ' 4 and data "A1B2" give "337 1 3 7 1 1 4 A1B2".
        Dim returnstring As String = "337 " & SPMNumber & " " & ReaderNumber & " " & SequenceNumber & " " & ReaderRole & " " & MessageType & " " & DataLength & " " & DataPassThrough
        Return returnstring
    End Function
End Class
