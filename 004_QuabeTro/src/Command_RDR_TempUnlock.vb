Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression

''' <summary>This class provides an implementation of the REMOTE command "231" or "311". It 
''' causes a specified reader to change its unlock status to unlocked for the specified strike time. 
''' All other status parameters (held open timer, pre-alarm timer) revert to their program defaults. 
''' Note: Notes for sending commands with "311" or "231" option. The rdr_option_flags were 
'''originally used to determine if the formath should be "161[rdr#][floor#][strike-time][Dword-extended strike-time]" 
'''or "161[rdr#][floor#][strtk-reg][HO tmr][PA tmr]" for compatibility with 231.
'''input parms: Reader number (9-bit range: 0-511), Floorlock number (8-bit range: 0-255), Momentary Unlock (16-bit
'''range: 0-65535), Held Open time (16-bit range: 0-65535), PreAlarm time (16-bit range: 0-65535), 
'''output parms. 0000 if successful, >0 if unsuccessful.</summary>
<Serializable()> _
Public Class Command_RDR_TempUnlock
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' Setters that range-check drop out-of-range values silently and keep the previous one.
    ''' </summary>
    Private _rdrnumber As Int16
    Private _floornumber As Int16
    Private _striketime As Int16
    Private _heldopentime As Int16
    Private _prealarmtime As Int16
    Private _extendedstriketime As Int32
#End Region


    ''' <summary>
    ''' reader number (9-bit range: 0-511)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property ReaderNumber() As Int16
        Get
            Return _rdrnumber
        End Get
        Set(ByVal Value As Int16)
            ' Only readers 0-63 are stored, although the summary gives 0-511.
            If Value > -1 And Value < 64 Then
                _rdrnumber = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Floorlock number (8-bit range: 0-255)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property FloorNumber() As Int16
        Get
            Return _floornumber
        End Get
        Set(ByVal Value As Int16)
            ' Floor numbers 0-128 are accepted; anything else is ignored.
            If Value > -1 And Value < 129 Then
                _floornumber = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Strike relay on time in 1/10 second increments (range 0-32767)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property StrikeTime() As Int16
        Get
            Return _striketime
        End Get
        Set(ByVal Value As Int16)
            ' Int16 cannot exceed 32767, so only negative values are rejected. The same holds for
            ' held-open and pre-alarm times, which therefore cannot reach the 65535 given in their
            ' descriptions.
            If Value > -1 And Value <= 32767 Then
                _striketime = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Held Open Time. (16-bit range: 0-65535))
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks>This is in ticks (1/10th sec)</remarks>
    Public Property HeldOpenTime() As Int16
        Get
            Return _heldopentime
        End Get
        Set(ByVal Value As Int16)
            If Value > -1 And Value <= 32767 Then
                _heldopentime = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PreAlarm time. (16-bit range: 0-65535)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property PreAlarmTime() As Int16
        Get
            Return _prealarmtime
        End Get
        Set(ByVal Value As Int16)
            If Value > -1 And Value <= 32767 Then
                _prealarmtime = Value
            End If
        End Set
    End Property


    Public Property ExtendedStrikeTime() As Int32
        Get
            Return _extendedstriketime
        End Get
        Set(ByVal Value As Int32)
            ' Every non-negative Int32 is accepted, and only negatives are ignored.
            If Value > -1 And Value <= Int32.MaxValue Then
                _extendedstriketime = Value
            End If
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "311 [SPM#] [rdr#] [Zone#] [StrkTm] [HoldTm] [PaTm]" 

        If ExtendedStrikeTime > 0 Then
            ' A positive extended strike time takes the place of StrikeTime in the fourth field,
            ' so the line has six fields either way. A value of zero falls back to StrikeTime.
            Return "311 " & SPMNumber & " " & ReaderNumber & " " & FloorNumber & " " & ExtendedStrikeTime & " " & HeldOpenTime & " " & PreAlarmTime
        Else
            Return "311 " & SPMNumber & " " & ReaderNumber & " " & FloorNumber & " " & StrikeTime & " " & HeldOpenTime & " " & PreAlarmTime
        End If


    End Function


End Class
