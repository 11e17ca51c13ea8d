Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.IO.Compression

''' <summary>Issues the OFF-LINE command to the HCP driver and breaks the incoming dial-up 
''' connection on the Primary HCP port (if necessary). This command has no effect on a touchscreen 
''' driver or SIGMA driver. Item (id) is declared in the ALBEDEX_Defines.vb file. Item scope must be global).
''' Input parameter is SPM number.</summary>
<Serializable()> _
Public Class Command_SPM_Disconnect
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' ChannelNumber is passed through unchecked, the same as in the connect command.
    ''' </summary>
    Private _DisConnectAlternatePort As Boolean
    Private _ChannelNumber As Integer
#End Region

    Public Property DisConnectAlternatePort() As Boolean
        Get
            Return _DisConnectAlternatePort
        End Get
        Set(ByVal Value As Boolean)
            _DisConnectAlternatePort = Value
        End Set
    End Property


    Public Property ChannelNumber() As Integer
        Get
            Return _ChannelNumber
        End Get
        Set(ByVal Value As Integer)
            _ChannelNumber = Value
        End Set
    End Property

    ''' <summary>Returns a string that represents the current object.</summary>
    ''' <returns>Returns a string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        ' The port choice is the last field of the 208 line: 1 disconnects the alternate port, 0
        ' the primary.
        If DisConnectAlternatePort Then
            Return "208 " & SPMNumber & " " & ChannelNumber & " " & "1"
        Else
            Return "208 " & SPMNumber & " " & ChannelNumber & " " & "0"
        End If
    End Function

End Class
