Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression

''' <summary>Provides the current status of the requested monitor point group points. The multi-line response
''' contains information that reports the current status of each monitor point in the requested MP group number.
'''405 [SPM#] [MP#] [a] [t] [tc] [ac] [tick]
''' The SPM command structure (command code 411) is identical to the APB structure. The SPM returns
'''X camera numbers, a separator code, and the next data that is currently contained in the AR of the designated
'''SPM. This Area Request allows the Camera Busy conditions to be implemented. For now, all Camera #s will
'''be set to busy until the operator takes control. The camera selection command contains the zone number that
'''selects the camera. The zone number is merged with the zone number in the pre-defined camera switching
'''command contained the SPM#xs ARs. In this manner, the correct command number is sent to select the proper
'''camera. Note that the same method of issuing a command may be used, as is currently the practice. MP groups
'''are typically used to configure which monitor point is used to control each physical camera (since there may
'''SPMs issued in a system, several MPs inside each SPM group that a camera number acts on, and the fact
'''that there may be more cameras in a system than single camera busy states supported by SPM code024).
'''405 [SPM#] [MpG#] [AdrSioLoop] [CamNumb] [DataType] [Values] [GpStatus]
'''The status element is used to select which camera status reply structure is used to reply the indicated
'''monitor point group.
'''Type Meaning Code
'''Switcher idle code 00
'''Switcher selected by another (controllable by this station) code 12
'''Switcher selected by another (not controllable by this station) code 13
'''Switcher selected and idle code 07
'''Switcher fault code 100 to code 199
'''Extended code 1001d'd <= 1999 (six additional fields)
'''Debug Switcher commanded and idle code 1200 to 1799 (00 to 99 used for debug
'''validation)
'''The first set of codes (00, 12, 13, 07, and 100 to 199) have four additional structure elements that are not sent as
'''invalid data (all FFFFFF inside the E0 CRC envelope. The last code (1001d'd) fills in six data fields and exactly
'''fills the E0 CRC envelope. The last 1200 to 1799 code range allows 50 command debug validation code sets of
'''information to be displayed and changed after every operator response.
'''One more codes is required for the site. It is a debug path that allows a 1201 to 1299 packet group to be setup
'''using information found in a command form for displaying the action that causes the switcher to transfer control 
''' over all the cameras and monitor the camera control network. Additional payload flags include the camera range
'''that is lower and upper (allowing the display of the complete status information on one monitor data point).
'''The camera number within a selected range and bounds that has been commanded.
'''It displays a camera number that has been commanded irregardless of which operator has selected the control
'''group that the data is bound into. If the commanded switcher number is not equal to the originating port
'''number, then is is not changeable (ONLY the operator that the SPM locks the resource to is allowed to select
'''the camera number.
'''Device Alarm code 1x.
'''Value returned is alarm code.</summary>
<Serializable()> _
Public Class Command_Status_MPG
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' Both fields default to 0, so an untouched object asks from group 0 with a count of 0.
    ''' </summary>
    Private _startmpg As Int16
    Private _count As Int16
#End Region

    ''' <summary>
    ''' Start Mp Group
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property StartMonitorPointGroup() As Int16
        Get
            Return _startmpg
        End Get
        Set(ByVal Value As Int16)
            ' Accepts 0-255; anything else is ignored, and the previous group number is kept.
            If Value > -1 And Value < 256 Then
                _startmpg = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Count
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property Count() As Int16
        Get
            Return _count
        End Get
        Set(ByVal Value As Int16)
            ' Count is bounded to 0-255 on its own. Start 200 with count 100 is kept and sent as
            ' "411 [SPM#] 200 100".
            If Value > -1 And Value < 256 Then
                _count = Value
            End If
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "411 [SPM#] [StartMpG#] [Count#]"
        Return "411 " & SPMNumber & " " & StartMonitorPointGroup & " " & Count
    End Function

End Class
