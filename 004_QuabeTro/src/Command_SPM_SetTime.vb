Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression

''' <summary>Input parameter is SPM number.
''' Verifies that the current user has the correct privilege (none allowed). 
''' Obtains the current date/time from the VAX and sends a message to the SPM #x to set its real time clock.
''' This date/time string has the Form 10 Next (10 next means that 10 lower case n characters followed by
''' exactly 10 upper case N characters) </summary>
<Serializable()> _
Public Class Command_SPM_SetTime
    Inherits baseCommand

#Region ":: Class variables"
#End Region

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "302 [SPM#]"
        Return "302 " & SPMNumber
    End Function

End Class
