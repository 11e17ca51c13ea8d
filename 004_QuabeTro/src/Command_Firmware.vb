' Builds four command lines for an SPM: file info, file delete, file download and certificate
' info. Each of the three file classes declares its own enFileType with the same members in the
' same order, so a given type maps to the same number, 0 through 4, in every class. ToString
' writes the command code, SPMNumber and the type number, then any quoted file names.
Imports ZenreRix

<Serializable>
Public Class Command_FileInfo
    Inherits baseCommand

    Enum enFileType
        eCertificate

        eUserDefined

        eLicenseFile

        ePeerCertificate

        eOSDP

    End Enum

    Private _filetype As enFileType

    Public Property FileType() As enFileType
        Get
            Return _filetype
        End Get

        Set(ByVal Value As enFileType)
            _filetype = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Produces "219 <SPM> <type>"; eLicenseFile on SPM 4 gives "219 4 2".
        Dim rval As String = "219 " + CStr(SPMNumber) + " " + CStr(FileType)
        Return rval
    End Function
End Class

<Serializable>
Public Class Command_FileDelete
    Inherits baseCommand

    Enum enFileType
        eCertificate

        eUserDefined

        eLicenseFile

        ePeerCertificate

        eOSDP

    End Enum

    Private _filetype As enFileType
    Private _filename As String

    Public Property FileName() As String
        Get
            Return _filename
        End Get

        Set(ByVal Value As String)
            _filename = Value
        End Set
    End Property

    Public Property FileType() As enFileType
        Get
            Return _filetype
        End Get

        Set(ByVal Value As enFileType)
            _filetype = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' The file name is wrapped in double quotes so that a name containing spaces stays one
        ' field, for example 218 4 1 "data.txt".
        Dim rval As String = "218 " + CStr(SPMNumber) + " " + CStr(FileType) + " " + Chr(34) + FileName + Chr(34)
        Return rval
    End Function
End Class

<Serializable>
Public Class Command_FileDownload
    Inherits baseCommand

    Enum enFileType
        eCertificate

        eUserDefined

        eLicenseFile

        ePeerCertificate

        eOSDP

    End Enum

    Private _filetype As enFileType
    Private _srcfile As String
    Private _destfile As String

    Public Property FileType() As enFileType
        Get
            Return _filetype
        End Get

        Set(ByVal Value As enFileType)
            _filetype = Value
        End Set
    End Property


    Public Property SourceFile() As String
        Get
            Return _srcfile
        End Get

        Set(ByVal Value As String)
            _srcfile = Value
        End Set
    End Property

    Public Property DestinationFile() As String
        Get
            Return _destfile
        End Get

        Set(ByVal Value As String)
            _destfile = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Dim rval As String = "215 " + CStr(SPMNumber) + " " + CStr(FileType) + " "
        ' Certificate and user-defined files send both source and destination names; license, peer
        ' certificate and OSDP files send only the source. A type outside these five adds nothing,
        ' so the line ends in a space.
        Select Case FileType
            Case enFileType.eCertificate
                ' SPM 4, source a.pem and destination b.pem give 215 4 0 "a.pem" "b.pem".
                rval = rval + Chr(34) + SourceFile + Chr(34) + " " + Chr(34) + DestinationFile + Chr(34)

            Case enFileType.eUserDefined
                rval = rval + Chr(34) + SourceFile + Chr(34) + " " + Chr(34) + DestinationFile + Chr(34)

            Case enFileType.eLicenseFile
                rval = rval + Chr(34) + SourceFile + Chr(34)

            Case enFileType.ePeerCertificate
                rval = rval + Chr(34) + SourceFile + Chr(34)

            Case enFileType.eOSDP
                rval = rval + Chr(34) + SourceFile + Chr(34)
        End Select
        Return rval
    End Function
End Class

<Serializable>
Public Class Command_Certificate_Info
    Inherits baseCommand
    Enum enCertType
        eControllerCertificate
        ePeerCertificate
    End Enum

    Private _certtype As enCertType

    Public Property CertType() As enCertType
        Get
            Return _certtype
        End Get

        Set(ByVal Value As enCertType)
            _certtype = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' eControllerCertificate is 0 and ePeerCertificate is 1, so a peer certificate request on
        ' SPM 4 gives "1856 4 1".
        Dim rval As String = "1856 " + CStr(SPMNumber) + " " + CStr(CertType)
        Return rval
    End Function
End Class
