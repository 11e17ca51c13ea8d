Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression

''' <summary>Input parameter is SPM number.
''' 
''' To retrieve SPM status:
''' IT IS IMPORTANT TO KNOW THAT THE COMMAND NEEDS TO BE FULLY DEVELOPED. ANY CHANGE
''' DONE HERE HAVE TO BE ALSO CHNAGED ON COMMAND_RESPONSE.VB AND SPMIDRESPONSE MESSAGE
''' OBJECT IN BOTH PROGRAMS SPM AND FISI. ALSO MORE NEEDS TO BE DONE BECAUSE THE IMPORTANCE 
''' OF THE BYTE STATUS TO SEND A RETURN OF ALL THE OTHER BYTES. THE INFORMATION HERE IS INCOMPLET! AND MISS
''' LEADING. THAT COMMAND IS CONSIDERED MORE COMPLEX THAT THE ONE HERE. CONFUCION.</summary>
<Serializable()> _
Public Class Command_SPM_IDRequest
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' The 401 line built by ToString carries only the SPM number, whatever StatusType holds.
    ''' </summary>
    Private _statustype As enStatusType
#End Region

    ''' <summary>
    ''' Status Types
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Public Property StatusType() As enStatusType
        Get
            Return _statustype

        End Get
        Set(ByVal Value As enStatusType)
            _statustype = Value
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "401 [SPM#]"
        Return "401 " & SPMNumber
    End Function

    ''' <summary>
    ''' eNormalRequest is 0, so it is the value of an unset StatusType.
    ''' </summary>
    Public Enum enStatusType
        eNormalRequest = 0
        eInitialRequest = 1
    End Enum

End Class
