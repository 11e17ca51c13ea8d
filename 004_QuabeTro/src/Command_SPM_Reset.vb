Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression

''' <summary>Input parameter is SPM number.
''' Format is: 301 [SPM#]
''' Causes the SPM to implement RESET functions from
''' 	 Basic (APC DIP Configuration Reset Only) 
'''  Minimum (Soft Step Two Only)
''' 	 Full (Soft Step Two and All SerCons: SPM, SIO, APC, PIB, ILP, and SDI boards). 
''' </summary>
<Serializable()> _
Public Class Command_SPM_Reset
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' The 301 line carries only the SPM number, whatever ResetLevel holds.
    ''' </summary>
    Private _resetlevel As enResetLevel
#End Region

    ''' <summary>
    ''' Reset level (basic reset = 0, minimum reset = 1, full reset = 2)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property ResetLevel() As enResetLevel
        Get
            Return _resetlevel
        End Get
        Set(ByVal Value As enResetLevel)
            _resetlevel = Value
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "301 [SPM#]"
        Return "301 " & SPMNumber
    End Function

    ''' <summary>
    ''' Enumerates the possible reset level values.
    ''' </summary>
    Public Enum enResetLevel
        ''' <summary>
        ''' eBasic is 0, so it is the value of an unset ResetLevel.
        ''' </summary>
        eBasic = 0
        eMinimum = 1
        eFull = 2
    End Enum

End Class
