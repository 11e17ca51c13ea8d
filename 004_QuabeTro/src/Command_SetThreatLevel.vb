Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression

''' <summary>Commands public method contains the logic that builds and sends the command. 
''' 
''' The command string is build and send to the designated IP address where the SPM process receive it. The generic 
''' command portion constructing the command packet is moved to the Commands.Execute() method and called by every
''' command public method. In doing so, we reduce the amount of code maintained. This is important or the FISc
''' redevelopment and during FISc maintenance.
''' 
''' NOTE: They need space between ADC number and motor number.</summary>
<Serializable()> _
Public Class Command_SetThreatLevel
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' The unset level is eGlobalRestoreToNormal because it is 0. This class declares no ToString,
    ''' so its command text is whatever baseCommand produces.
    ''' </summary>
    Private _threatlevel As enThreatLevel
#End Region

    ''' <summary>
    ''' ThreatLevel (8-bit range: eGlobalRestoreToNormal = 0, eLow = 1, eGuarded = 2, eElevated = 3, eHigh = 4, eSevere = 5, eGlobalLock = 6, eGlobalUnlock = 7)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property ThreatLevel() As enThreatLevel
        Get
            Return _threatlevel
        End Get
        Set(ByVal Value As enThreatLevel)
            _threatlevel = Value
        End Set
    End Property

    ''' <summary>
    ''' Enumerates the possible threat level values.
    ''' </summary>
    Public Enum enThreatLevel
        ''' <summary>
        ''' These numbers are the level codes, so they must keep their values.
        ''' </summary>
        eGlobalRestoreToNormal = 0
        eLow = 1
        eGuarded = 2
        eElevated = 3
        eHigh = 4
        eSevere = 5
        eGlobalLock = 6
        eGlobalUnlock = 7
    End Enum


End Class
