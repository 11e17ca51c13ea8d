Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression

''' <summary>
''' IMPORTANT: This is useable only for Dual Port SIOs (25 pin SIOs). 
'''Sends a command to the SPM to query the status of or modify the current status of the HCP driver.
'''Issues the specified command to the HCP driver.  This command has no effect on a touchscreen driver.
'''Input parameters and dual port number. 211 "SPM#" "hcp driver" "hcp command" 
'''SPM# = SPM number
'''hcp driver = 0 Primary Port 1 Alternate Port  
'''hcp command = 0 ; _RequestStatus 1 ; _SetToStandbye 2 ; _SetToActiveIfOtherPortIsInactive 3 ; _SetToActive
''' </summary>
<Serializable()> _
Public Class Command_SPM_DualPort
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' Both unset values are 0, so a fresh object asks the primary port for its status.
    ''' </summary>
    Private _HcpDriver As enHcpDriver
    Private _HcpCommand As enHcpCommand
#End Region


    Public Property HcpDriver() As enHcpDriver
        Get
            Return _HcpDriver
        End Get
        Set(ByVal Value As enHcpDriver)
            _HcpDriver = Value
        End Set
    End Property

    Public Property HcpCommand() As enHcpCommand
        Get
            Return _HcpCommand
        End Get
        Set(ByVal Value As enHcpCommand)
            _HcpCommand = Value
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        ' Driver and command go out as their enum numbers, so the members below must keep their
        ' values.
        Return "211 " & SPMNumber & " " & HcpDriver & " " & HcpCommand
    End Function

    ''' <summary>
    ''' Enumerates the possible dual port commands:
    '''Send a commnad to the SPM to modify the HCP current state.(0=Query HCP driver for current status, 
    '''Request SECONDARY HCP port go to the STAND-BY state, Request SECONDARY HCP port go to the ACTIVE state when primary port is not active).
    ''' </summary>
    Public Enum enHcpCommand
        ''' <summary>
        ''' These follow the hcp command codes 0-3 listed in the summary. StatusRequest is 0 and
        ''' only queries the port.
        ''' </summary>
        StatusRequest = 0
        SetToStandBy = 1
        SetToActiveIfOtherPortIsInactive = 2
        SetToActive = 3
    End Enum

    ''' <summary>
    ''' Enumerates the possible dual port values.
    ''' </summary>
    Public Enum enHcpDriver
        PrimaryPort = 0
        AlternatePort = 1
    End Enum

End Class
