''' <summary>
''' Changes a reader's operating mode and renders it as a "308" command. The extended-feature mode
''' also carries the authentication flags and a feature type. ToString chooses between three layouts
''' based on ReaderMode and ReaderExtendedFeatureType, so those two properties together decide how
''' many fields are sent.
''' </summary>
<Serializable()>
Public Class Command_RDR_ChgMode
    Inherits baseCommand
    ''' <summary>
    ''' Values are sent as their numbers; 34 is unused, so the list jumps from 33 to 35.
    ''' </summary>
    Public Enum enRdrChgModes
        eDisable = 1
        eUnlock = 2
        eLock = 3
        eFacilityCode = 4
        eCard = 5
        ePIN = 6
        eCardAndPIN = 7
        eCardOrPIN = 8
        eTwoCardDisable = 16
        eTwoCardEnable = 17
        eBioVerifyDisable = 18
        eBioVerifyEnable = 19
        eBioEnrollDisable = 20
        eBioEnrollEnable = 21
        eCipherDisable = 22
        eCipherEnable = 23
        eExtUserDisable = 24
        eExtUserEnable = 25
        eNoAccessProcessingDisable = 26
        eNoAccessProcessingEnable = 27
        eChangeAuthMode = 28
        eLinkModeSet = 29
        eLinkModeAbort = 30
        eExtendedFeatureChange = 31
        eLinkModeAltReaderStart = 32
        eLinkModeAltReaderAbort = 33

        eHostBasedDecisionDisable = 35
        eHostBasedDecisionEnable = 36

    End Enum
    Private _rdrmode As enRdrChgModes
    Private _rdrnumber As Int16
    ''' <summary>
    ''' Held as a Long and written in decimal; ToString emits it only when ReaderMode is
    ''' eExtendedFeatureChange.
    ''' </summary>
    Private _rdrnAuthModFlags As Long
    Public Enum enRdrExtFeatureType
        eNone = 0
        eClassroom = 1
        eOffice = 2
        ePrivacy = 3
        eApartment = 4
        eOTISElevMode1 = 5
        eOTISElevMode2 = 6
        eOTISElevMode3 = 7
        eOTISElevMode4 = 8
    End Enum
    Private _rdrExtFeatureType As enRdrExtFeatureType

    Public Property ReaderNumber() As Int16
        Get
            Return _rdrnumber
        End Get
        Set(ByVal Value As Int16)
            If Value > -1 And Value < 64 Then
                _rdrnumber = Value
            End If
        End Set
    End Property

    Public Property ReaderMode() As enRdrChgModes
        Get
            Return _rdrmode
        End Get
        Set(ByVal Value As enRdrChgModes)
            _rdrmode = Value
        End Set
    End Property

    Public Property AuthModFlags() As Long
        Get
            Return _rdrnAuthModFlags
        End Get
        Set(ByVal value As Long)
            _rdrnAuthModFlags = value
        End Set
    End Property

    Public Property ReaderExtendedFeatureType() As enRdrExtFeatureType
        Get
            Return _rdrExtFeatureType
        End Get
        Set(ByVal Value As enRdrExtFeatureType)
            _rdrExtFeatureType = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Dim strTemp As String
        'Command message is "308 <SPMNumber> <ReaderNumber> <ReaderMode>"
        If ReaderMode = enRdrChgModes.eExtendedFeatureChange Then
            ' Feature types 0 to 4 get the longer layout with fixed trailing fields. The OTIS
            ' elevator modes 5 to 8 end after the feature type. Any other value cast into the enum
            ' falls back to the basic four fields.
            Select Case ReaderExtendedFeatureType
                ' Example: SPM 1, reader 4, flags 0 and eOffice give "308 1 4 31 0 2 -1 0 0 -1 0".
                Case enRdrExtFeatureType.eNone, enRdrExtFeatureType.eClassroom, enRdrExtFeatureType.eOffice, enRdrExtFeatureType.ePrivacy, enRdrExtFeatureType.eApartment
                    'The following commands are ignored by the Controller, but are required to fill the packet
                    strTemp = "308 " & SPMNumber & " " & ReaderNumber & " " & ReaderMode & " " & AuthModFlags & " " & ReaderExtendedFeatureType & " -1 0 0 -1 0"
                Case enRdrExtFeatureType.eOTISElevMode1, enRdrExtFeatureType.eOTISElevMode2, enRdrExtFeatureType.eOTISElevMode3, enRdrExtFeatureType.eOTISElevMode4
                    ' With eOTISElevMode1 and the same settings, the line is "308 1 4 31 0 5".
                    strTemp = "308 " & SPMNumber & " " & ReaderNumber & " " & ReaderMode & " " & AuthModFlags & " " & ReaderExtendedFeatureType
                Case Else
                    strTemp = "308 " & SPMNumber & " " & ReaderNumber & " " & ReaderMode
            End Select
        Else
            ' Every mode other than eExtendedFeatureChange, eChangeAuthMode included, uses this
            ' form. For example, eLock on reader 4 of SPM 1 gives "308 1 4 3".
            strTemp = "308 " & SPMNumber & " " & ReaderNumber & " " & ReaderMode
        End If
        Return strTemp
    End Function
End Class
