Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression

''' <summary>This class provides an implementation of the REMOTE command "244", "314". A 
''' schedule may be temporarily overridden by a receipt of this command. This command causes a previously
''' issued temporary override to be undone and the schedule is placed under normal schedule driver regulation. 
''' A schedule may be "refreshed" to force to requested state. If the schedule may then change states at its next
''' programmed point in time. A schedule may be temporarily overridden by the receipt of a software command. A
''' schedule may also become overridden by the front panel switches or if the schedule becomes locally disabled
''' by informing the user of any downstream Super Panels. Item (id) is declared in the ALBEDEX_Defines.vb file. Item scope 
''' must be global).
'''input parms: (a) Schedule number (8-bit range: 0-255)
'''(b) mode (8-bit range: eTempOff=1, eTempOn=2, ePermOff=3, ePermOn=4, eResume=5, eRefresh=6)
'''output parms: 0000 if success; >0 if failure. </summary>
<Serializable()> _
Public Class Command_SCHED_Control
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' An unset mode is 0, which is not an enScheduleControl member, and it would be sent as 0.
    ''' </summary>
    Private _schedulenumber As Int16
    Private _schedulemode As enScheduleControl

#End Region
    ''' <summary>
    ''' Schedule number (8-bit range: 0-255)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property ScheduleNumber() As Int16
        Get
            Return _schedulenumber
        End Get
        Set(ByVal Value As Int16)
            ' Numbers outside 0-255 are ignored and the previous schedule number is kept.
            If Value > -1 And Value < 256 Then
                _schedulenumber = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Schedule mode (8-bit range: eTempOff=1, eTempOn=2, ePermOff=3, ePermOn=4, eResume=5, eRefresh=6)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property ScheduleMode() As enScheduleControl
        Get
            Return _schedulemode
        End Get
        Set(ByVal Value As enScheduleControl)
            _schedulemode = Value
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "314 [SPM#] [sched#] [request]"
        Return "314 " & SPMNumber & " " & ScheduleNumber & " " & ScheduleMode
    End Function

    ''' <summary>
    ''' Enumerates the possible schedule control values.
    ''' </summary>
    Public Enum enScheduleControl
        ''' <summary>
        ''' Numbering starts at 1, and the mode goes into the 314 line as its number. Reordering or
        ''' renumbering these members changes the request the panel receives.
        ''' </summary>
        eTempOff = 1
        eTempOn = 2
        ePermOff = 3
        ePermOn = 4
        eResume = 5
        eRefresh = 6
    End Enum


End Class
