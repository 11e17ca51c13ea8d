''' <summary>
''' Defines serializable command objects for one SPM: card APB area, card delete, simulated card or
''' keypad credentials, card use limits, control point output, several download classes and a
''' database reset. Each class keeps its values in private fields behind properties, and several
''' setters range-check or clamp their input. Classes that override ToString join their fields into
''' one space-separated line: a numeric command code, then SPMNumber, then the command's values.
''' Those properties must be set before ToString is called. The download and reset classes only
''' carry IDs, flags and objects through their properties.
''' </summary>
<Serializable()> _
Public Class Command_CARD_APB
    Inherits baseCommand
    ''' <summary>
    ''' Cardnumber is written into the command line unchanged; no range check is applied.
    ''' </summary>
    Public Property Cardnumber() As Long
        Get
            Return _cardnumber
        End Get
        Set(ByVal Value As Long)
            _cardnumber = Value
        End Set
    End Property


    Public Property APBArea() As Short
        Get
            Return _areanumber
        End Get
        Set(ByVal Value As Short)
            ' Only 0 through 255 are accepted. Any other value is dropped silently and the
            ' previous area stays, which is 0 on a new object.
            If Value > -1 And Value < 256 Then _areanumber = Value
        End Set
    End Property

    Private _cardnumber As Long
    Private _areanumber As Short

    Public Overrides Function ToString() As String

        ' Produces "3319 <SPMNumber> <Cardnumber> <APBArea>"; SPM 4, card 1001 and area 7 give
        ' "3319 4 1001 7".
        Return "3319 " + CStr(SPMNumber) + " " + CStr(Cardnumber) + " " + CStr(APBArea)
    End Function


End Class

<Serializable()> _
Public Class Command_CARD_Delete
    Inherits baseCommand
    Public Property Cardnumber() As Long
        Get
            Return _cardnumber
        End Get

        Set(ByVal Value As Long)
            _cardnumber = Value
        End Set
    End Property


    Private _cardnumber As Long

    Public Overrides Function ToString() As String

        ' Produces "3305 <SPMNumber> <Cardnumber>"; SPM 4 and card 1001 give "3305 4 1001".
        Return "3305 " + CStr(SPMNumber) + " " + CStr(Cardnumber)
    End Function
End Class
<Serializable()> _
Public Class Command_CARD_SimulateCredential
    Inherits baseCommand

    ''' <summary>
    ''' CardData is 0 and so is the default, which means a new object formats as a card credential
    ''' unless KeypadData is chosen.
    ''' </summary>
    Enum enCredentialType
        CardData
        KeypadData
    End Enum

    Public Property CredentialType() As enCredentialType
        Get
            Return _credentialtype
        End Get
        Set(ByVal Value As enCredentialType)
            _credentialtype = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only when CredentialType is KeypadData, and then sent between double quotes.
    ''' </summary>
    Public Property KeypadData() As String
        Get
            Return _keypaddata
        End Get
        Set(ByVal Value As String)
            _keypaddata = Value
        End Set
    End Property

    Public Property Cardnumber() As Long
        Get
            Return _Cardnumber
        End Get
        Set(ByVal Value As Long)
            _Cardnumber = Value
        End Set
    End Property

    Public Property ACR() As Integer
        Get
            Return _Acr
        End Get
        Set(ByVal Value As Integer)
            ' Clamps instead of rejecting: -5 stores 0, 200 stores 127 and 40 stores 40.
            If Value < 0 Then _Acr = 0 Else If Value > 127 Then _Acr = 127 Else _Acr = Value
        End Set
    End Property

    Public Property E_Time() As Integer
        Get
            Return _etime
        End Get
        Set(ByVal Value As Integer)
            _etime = Value
        End Set
    End Property

    Public Property FormatNumber() As Integer
        Get
            Return _FmtNum
        End Get
        Set(ByVal Value As Integer)
            _FmtNum = Value
        End Set
    End Property

    Public Property FacilityCode() As Integer
        Get
            Return _FacilityCode
        End Get
        Set(ByVal Value As Integer)
            _FacilityCode = Value
        End Set
    End Property

    Public Property IssueCode() As Integer
        Get
            Return _IssueCode
        End Get
        Set(ByVal Value As Integer)
            _IssueCode = Value
        End Set
    End Property

    Public Property UserInterface() As Boolean
        Get
            Return _UserInterface
        End Get
        Set(ByVal Value As Boolean)
            _UserInterface = Value
        End Set
    End Property

    Private _Cardnumber As Long
    Private _Acr As Integer
    Private _etime As Integer
    Private _FmtNum As Integer
    Private _FacilityCode As Integer
    Private _IssueCode As Integer
    Private _UserInterface As Boolean
    Private _credentialtype As enCredentialType
    Private _keypaddata As String
    '331 216528 1 27 0 148 87 13366 0
    'Create a Composite Command string (Send to SPM)
    Public Overrides Function ToString() As String
        ' The card form is always built first, with a fixed 1 between SPMNumber and ACR. SPM
        ' 216528, ACR 27, E_Time 0, format 148, facility 87, card 13366 and issue 0 give the
        ' sample line above.
        Dim command As String = "331 " + CStr(SPMNumber) + " 1 " + CStr(ACR) + " " + CStr(E_Time) + " " + CStr(FormatNumber) + " " + CStr(FacilityCode) + " " + CStr(Cardnumber) + " " + CStr(IssueCode)

        ' For keypad input the card string is replaced whole by "339 <SPM> <ACR> <E_Time>
        ' "<KeypadData>"", so card number, format, facility and issue code are left out. SPM 4,
        ' ACR 3, E_Time 0 and keypad 1234 give 339 4 3 0 "1234".
        If CredentialType = enCredentialType.KeypadData Then
            command = "339 " + CStr(SPMNumber) + " " + CStr(ACR) + " " + CStr(E_Time) + " " + Chr(34) + KeypadData + Chr(34)

        End If

        Return command
    End Function
End Class

<Serializable()> _
Public Class Command_CARD_UseLimit
    Inherits baseCommand
    Public Property Cardnumber() As Long
        Get
            Return _cardnumber
        End Get
        Set(ByVal Value As Long)
            _cardnumber = Value
        End Set
    End Property

    Public Property UseLimit() As Short
        Get
            Return _uselimit
        End Get
        Set(ByVal Value As Short)
            ' Uses the same 0 to 255 window as APBArea; an out-of-range value leaves the old limit
            ' in place.
            If Value > -1 And Value < 256 Then _uselimit = Value
        End Set
    End Property

    Private _cardnumber As Long
    Private _uselimit As Short

    Public Overrides Function ToString() As String

        ' Produces "3223 <SPMNumber> <Cardnumber> <UseLimit>"; SPM 4, card 1001 and limit 10 give
        ' "3223 4 1001 10".
        Return "3223 " + CStr(SPMNumber) + " " + CStr(Cardnumber) + " " + CStr(UseLimit)
    End Function
End Class

<Serializable()> _
Public Class Command_CP_Control
    Inherits baseCommand
    ''' <summary>
    ''' Members are numbered from 1, and ToString writes that number. A mode that is never set stays
    ''' 0, which matches no member.
    ''' </summary>
    Enum enCPControl
        eCpOff = 1
        eCpOn = 2
        eCpPulse = 3
        eCpRepeat = 4
    End Enum

    Public Property ControlPointNumber() As Short 'CP Number
        Get
            Return _cpnumber
        End Get
        Set(ByVal Value As Short)
            ' Accepts 0 through 1535; anything else is ignored and the prior number is kept.
            If Value > -1 And Value < 1536 Then _cpnumber = Value
        End Set
    End Property

    Public Property ControlPointMode() As enCPControl
        Get
            Return _cpmode
        End Get
        Set(ByVal Value As enCPControl)
            _cpmode = Value
        End Set
    End Property

    Public Property TimeOn() As Short
        Get
            Return _cptimeon
        End Get
        Set(ByVal Value As Short)
            ' TimeOn, TimeOff and Repeat each ignore negative values and keep the previous one;
            ' the only upper bound is the range of Short.
            If Value > -1 Then _cptimeon = Value
        End Set
    End Property

    Public Property TimeOff() As Short
        Get
            Return _cptimeoff
        End Get
        Set(ByVal Value As Short)
            If Value > -1 Then _cptimeoff = Value
        End Set
    End Property

    Public Property Repeat() As Short
        Get
            Return _cprepeat
        End Get
        Set(ByVal Value As Short)
            If Value > -1 Then _cprepeat = Value
        End Set
    End Property


    Private _cpnumber As Short 'CP Number
    Private _cpmode As enCPControl
    Private _cptimeon As Short
    Private _cptimeoff As Short
    Private _cprepeat As Short

    Public Overrides Function ToString() As String
        ' CStr on the enum yields its number, so eCpPulse writes 3. SPM 4, point 12, pulse, on 5,
        ' off 0 and repeat 0 give "307 4 12 3 5 0 0". All five values are written whatever the
        ' mode is.
        Dim command As String = "307 " + CStr(SPMNumber) + " " + CStr(ControlPointNumber) + " " + CStr(ControlPointMode) + " " + CStr(TimeOn) + " " + CStr(TimeOff) + " " + CStr(Repeat)
        Return command
    End Function
End Class

''' <summary>
''' Carries an access group ID and the credential access-rights flag; it has no ToString override of
''' its own.
''' </summary>
<Serializable()> _
Public Class Command_DownloadAccessGroupsAll
    Inherits baseCommand
    Public Property AccessGroupID() As String
        Get
            Return _accessgroupid
        End Get
        Set(ByVal Value As String)
            _accessgroupid = Value
        End Set
    End Property


    Private _accessgroupid As String

    Public Property UseCredentialAccessRights() As Boolean
        Get
            Return _usecredentialaccessrights
        End Get
        Set(ByVal Value As Boolean)
            _usecredentialaccessrights = Value
        End Set
    End Property
    Private _usecredentialaccessrights As Boolean

End Class

<Serializable()> _
Public Class Command_DownloadAccessGroupsAllBySPM
    Inherits baseCommand
    Public Property AccessGroupID() As String
        Get
            Return _accessgroupid
        End Get

        Set(ByVal Value As String)
            _accessgroupid = Value
        End Set
    End Property


    ''' <summary>
    ''' Collection of cardholder download entries that travels with the command; nothing here fills
    ''' it or checks it.
    ''' </summary>
    Public Property CardHolderDownloads() As ALBEDEX.CardHolderDownloads
        Get
            Return _colCardholderDownloads
        End Get

        Set(ByVal Value As ALBEDEX.CardHolderDownloads)
            _colCardholderDownloads = Value
        End Set
    End Property

    Public Property UseCredentialAccessRights() As Boolean
        Get
            Return _usecredentialaccessrights
        End Get
        Set(ByVal Value As Boolean)
            _usecredentialaccessrights = Value
        End Set
    End Property

    Private _accessgroupid As String
    Private _colCardholderDownloads As ALBEDEX.CardHolderDownloads
    Private _usecredentialaccessrights As Boolean
End Class

<Serializable()> _
Public Class Command_DownloadAccessLevel
    Inherits baseCommand
    ''' <summary>
    ''' The level is held both as an ID string and as an AccessLevel object. The two are set
    ''' independently, and nothing here keeps them in step.
    ''' </summary>
    Private _accesslevelid As String
    Private _accesslevel As ALBEDEX.AccessLevel

    Public Property AccessLevelID() As String
        Get
            Return _accesslevelid
        End Get
        Set(ByVal Value As String)
            _accesslevelid = Value
        End Set
    End Property

    Public Property AccessLevelObject() As ALBEDEX.AccessLevel
        Get
            Return _accesslevel
        End Get
        Set(ByVal Value As ALBEDEX.AccessLevel)
            _accesslevel = Value
        End Set
    End Property
End Class

''' <summary>
''' Holds one card number, a cardholder ID and the access-rights flag as plain storage.
''' </summary>
<Serializable()> _
Public Class Command_DownloadCardsAll
    Inherits baseCommand
    Private _cardnumber As Long
    Private _cardholderid As String

    Public Property Cardnumber() As Long
        Get
            Return _cardnumber
        End Get
        Set(ByVal Value As Long)
            _cardnumber = Value
        End Set
    End Property

    Public Property CardHolderID() As String
        Get
            Return _cardholderid
        End Get
        Set(ByVal Value As String)
            _cardholderid = Value
        End Set
    End Property

    Public Property UseCredentialAccessRights() As Boolean
        Get
            Return _usecredentialaccessrights
        End Get
        Set(ByVal Value As Boolean)
            _usecredentialaccessrights = Value
        End Set
    End Property
    Private _usecredentialaccessrights As Boolean
End Class

''' <summary>
''' Carries only the credential access-rights flag.
''' </summary>
<Serializable()> _
Public Class Command_DownloadCardsCustom
    Inherits baseCommand

    Public Property UseCredentialAccessRights() As Boolean
        Get
            Return _usecredentialaccessrights
        End Get
        Set(ByVal Value As Boolean)
            _usecredentialaccessrights = Value
        End Set
    End Property
    Private _usecredentialaccessrights As Boolean
End Class

''' <summary>
''' Combines the card and cardholder identifiers of Command_DownloadCardsAll with a
''' CardHolderDownloads collection.
''' </summary>
<Serializable()> _
Public Class Command_DownloadCardsBySPM
    Inherits baseCommand
    Private _cardnumber As Long
    Private _cardholderid As String

    Public Property Cardnumber() As Long
        Get
            Return _cardnumber
        End Get

        Set(ByVal Value As Long)
            _cardnumber = Value
        End Set
    End Property


    Public Property CardHolderID() As String
        Get
            Return _cardholderid
        End Get
        Set(ByVal Value As String)
            _cardholderid = Value
        End Set
    End Property

    Public Property CardHolderDownloads() As ALBEDEX.CardHolderDownloads
        Get
            Return _colCardholderDownloads
        End Get
        Set(ByVal Value As ALBEDEX.CardHolderDownloads)
            _colCardholderDownloads = Value
        End Set
    End Property

    Public Property UseCredentialAccessRights() As Boolean
        Get
            Return _usecredentialaccessrights
        End Get
        Set(ByVal Value As Boolean)
            _usecredentialaccessrights = Value
        End Set
    End Property

    Private _colCardholderDownloads As ALBEDEX.CardHolderDownloads
    Private _usecredentialaccessrights As Boolean
End Class

<Serializable()> _
Public Class Command_DownloadElevatorAccessLevel
    Inherits baseCommand
    ''' <summary>
    ''' Follows the access level pattern: an ID string and an ElevatorAccessLevel object, set
    ''' independently.
    ''' </summary>
    Private _elevatoraccesslevelid As String
    Private _elevatoraccesslevel As ALBEDEX.ElevatorAccessLevel

    Public Property ElevatorAccessLevelID() As String
        Get
            Return _elevatoraccesslevelid
        End Get

        Set(ByVal Value As String)
            _elevatoraccesslevelid = Value
        End Set
    End Property

    Public Property ElevatorAccessLevelObject() As ALBEDEX.ElevatorAccessLevel
        Get
            Return _elevatoraccesslevel
        End Get
        Set(ByVal Value As ALBEDEX.ElevatorAccessLevel)
            _elevatoraccesslevel = Value
        End Set
    End Property
End Class

''' <summary>
''' The classes with empty bodies carry only what baseCommand gives them, so their class name is
''' what sets them apart.
''' </summary>
<Serializable()> _
Public Class Command_DownloadHolidaysBySPM
    Inherits baseCommand

End Class

<Serializable()> _
Public Class Command_DownloadMasterHolidaysAll
    Inherits baseCommand

End Class

''' <summary>
''' Carries a MasterHolidays collection; the per-SPM master schedules class below has the same shape
''' with MasterSchedules.
''' </summary>
<Serializable()> _
Public Class Command_DownloadMasterHolidaysBySPM
    Inherits baseCommand
    Private _colMasterHolidays As ALBEDEX.MasterHolidays
    Public Property MasterHolidays() As ALBEDEX.MasterHolidays
        Get
            Return _colMasterHolidays
        End Get
        Set(ByVal Value As ALBEDEX.MasterHolidays)
            Me._colMasterHolidays = Value
        End Set
    End Property
End Class

<Serializable()> _
Public Class Command_DownloadMasterSchedulesAll
    Inherits baseCommand

End Class

<Serializable()> _
Public Class Command_DownloadMasterSchedulesBySPM
    Inherits baseCommand
    Private _colMasterSchedules As ALBEDEX.MasterSchedules
    Public Property MasterSchedules() As ALBEDEX.MasterSchedules
        Get
            Return _colMasterSchedules
        End Get
        Set(ByVal Value As ALBEDEX.MasterSchedules)
            Me._colMasterSchedules = Value
        End Set
    End Property
End Class

<Serializable()> _
Public Class Command_DownloadSchedulesBySPM
    Inherits baseCommand

End Class

''' <summary>
''' Carries an API password and whether cardholders and credentials are removed as well; both values
''' are stored exactly as set.
''' </summary>
<Serializable()> _
Public Class Command_AppServer_ResetDB
    Inherits baseCommand
    Private _apiPassword As String
    Private _RemoveCardholdersAndCredentials As Boolean

    Public Property APIPassword As String
        Get
            Return _apiPassword
        End Get
        Set(ByVal Value As String)
            _apiPassword = Value
        End Set
    End Property

    Public Property RemoveCardholdersAndCredentials As Boolean
        Get
            Return _RemoveCardholdersAndCredentials
        End Get
        Set(ByVal Value As Boolean)
            _RemoveCardholdersAndCredentials = Value
        End Set
    End Property
End Class
