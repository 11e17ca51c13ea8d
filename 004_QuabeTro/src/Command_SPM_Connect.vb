Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.Compression

''' <summary>Input parameter is SPM number. Issues the ON-LINE command to the HCP driver. 
''' This command has no effect on a touchscreen driver or the SIGMA driver.</summary>
<Serializable()> _
Public Class Command_SPM_Connect
    Inherits baseCommand

#Region ":: Class variables"
    ''' <summary>
    ''' ChannelNumber is passed through without any range check.
    ''' </summary>
    Private _ConnectToAlternatePort As Boolean
    Private _ChannelNumber As Integer
#End Region

    Public Property ConnectToAlternatePort() As Boolean
        Get
            Return _ConnectToAlternatePort
        End Get
        Set(ByVal Value As Boolean)
            _ConnectToAlternatePort = Value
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
        ' The port choice is the last field of the 207 line: 1 for the alternate port, 0 for the
        ' primary.
        If ConnectToAlternatePort Then
            Return "207 " & SPMNumber & " " & ChannelNumber & " " & "1"
        Else
            Return "207 " & SPMNumber & " " & ChannelNumber & " " & "0"
        End If
    End Function

End Class
