Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression

''' <summary>Input parameters are SPM number and full path to .hex file.
''' Issues the firmware re-load command to the specified SPM. The CPU firmware on the designated SPM will be
''' loaded using the HEX file specified. WARNING: This command has special privilege requirements and is
''' under special state restrictions. Do not use this command unless you are very clear about the design and
''' implementation of the FISi firmware re-load procedure. If this command is sent using the wrong HEX file, the
''' designated SPM will FREEZE in an unusally "safe mode"; therefore, the designated SPM will need to be
''' physically power-cycled in order to clear the FREEZE. Only use this command when performing a FISi
''' re-load. Additional information about this subject can be found in the FISi User Guide. This will later have to be 
''' fixed to only send the file path+name and crc. The firmware will be sent live in segements of 1008 bytes. Each segement will
''' be ACKnowledged ( or no if resends are needed) before the next one is sent. 
''' Data in: 206 [SPM#] [Firmware Filepath\name]
''' CrcNotUsed: No Files are not checksumed yet.
''' spm#: SPM number
''' filename: language file name.
''' </summary>
<Serializable()> _
Public Class Command_SPM_Firmware
    Inherits baseCommand


#Region ":: Class variables"
    ''' <summary>
    ''' Held exactly as given. There is no check here that the file exists or is a .hex file.
    ''' </summary>
    Private _FullPathToFirmwareFile As String
#End Region


    ''' <summary>
    ''' Full path and File Name.hex
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Public Property FullPathToFirmwareFile() As String
        Get
            Return _FullPathToFirmwareFile
        End Get
        Set(ByVal Value As String)
            _FullPathToFirmwareFile = Value
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        ' A Nothing path concatenates as empty, so the line ends with an empty pair of quotes.
        Return "206 " & SPMNumber & " " & """" & FullPathToFirmwareFile & """" 'putting double quotes around the path name incase is there is spaces. 
    End Function

End Class
