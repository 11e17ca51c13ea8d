Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression

''' <summary>This class provides an implementation of the REMOTE command "402". It 
''' compresses the current transaction log file specified by the c:\fisi\Spm##.cfg file. After the transaction 
''' log file is compressed the compressed (zipped) file is copied to the designated distant site.
''' input parms: SPM number (SPM1, SPM2, SPM3),
'''output parms: 0000 if successful, >0 if unsuccessful.</summary>
<Serializable()> _
Public Class Command_SPM_TransactionLog
    Inherits baseCommand

#Region ":: Class variables"
#End Region
    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Command format is: "402 [SPM#]"
        Return "402 " & SPMNumber
    End Function

End Class
