Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression

''' <summary>Sends a command to the specified SPM module to set its password. Item (id) is declared in the 
''' ALBEDEX_Defines.vb file. Item Scope must be global). This routine coordinates the new password transmission 
'''operation. It first requests a password authorization code from the SPM based upon the current user's 
'''password clearance. The user has one minute in which to consider what password is to be sent to the 
'''SPM as it considers that the authorization code sent to the user program is cleared to the user at 
'''that time. If the one minute window has passed, then the SPM will not accept the new password 
'''command. The idea here is to allow all software user to refresh passwords at their own pace. This 
'''engineering control will shift to the operator in charge policy. If the refresh code policy is not 
'''being observed by the senior operator, then the auditing trail will reveal it in the event of an 
'''inadvertent lock out. I do disagree with this implementation however. 
'''Input parms: New password (maximum 16 characters). 
'''Send message: Current user's password clearance
'''One password per person policy is enforced. The password must avoid the last four passwords the user had
'''executed (if two Enn passwords occur in a row then we compensate by scanning for at most the last three Enn
'''passwords by searching the last 6 passwords. Only two Enn passwords are allowed per scan. Encapsulated
'''passwords (if enforce mode of passwords via SPM is enabled) will not affect the last four passwords; therefore,
'''new passwords are virtually guaranteed for each byte of the encapsulated region (8 possible values per byte). 
'''Minimum password length is 8 characters.</summary>
<Serializable()> _
Public Class Command_SPM_SetPwd
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' While unset, the password is Nothing, and the line ends after the SPM number and a space.
    ''' </summary>
    Private _sPassword As String
#End Region

    ''' <summary>
    ''' Password
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Public Property Password() As String
        Get
            Return _sPassword
        End Get
        Set(ByVal Value As String)
            ' Len of Nothing is 0, so Nothing, an empty string and strings over 16 characters are
            ' all rejected. In each case the previous password stays.
            If Len(Value) > 0 And Len(Value) < 17 Then
                _sPassword = Value
            End If
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        'Format is: "317 [SPM#] [Password]"
        Return "317 " & SPMNumber & " " & Password
    End Function
End Class
