''' <summary>
''' Defines two serializable commands that carry only data: a generic command holding a raw command
''' string and its intended audience, and a global macro run identified by a macro ID. Neither class
''' overrides ToString, so its values are read through the properties.
''' </summary>
<Serializable()> _
Public Class Command_GlobalGeneric
    Inherits baseCommand
    Private mAudience As ZenreRix.GenericCommandIntendedAudience
    Private mGlobalCommandString As String
    Public Sub New()
    End Sub

    Public Property IntendedAudience() As ZenreRix.GenericCommandIntendedAudience
        Get
            Return mAudience
        End Get
        Set(ByVal value As ZenreRix.GenericCommandIntendedAudience)
            mAudience = value
        End Set
    End Property


    ''' <summary>
    ''' The string is stored verbatim; no code, quoting or SPMNumber is added here.
    ''' </summary>
    Public Property GlobalCommandString() As String
        Get
            Return mGlobalCommandString
        End Get
        Set(ByVal value As String)
            mGlobalCommandString = value
        End Set
    End Property
End Class

<Serializable()> _
Public Class Command_GlobalMacroExecute
    Inherits baseCommand
    Private mGlobalMacroID As String

    Public Property GlobalMacroID() As String
        Get
            Return mGlobalMacroID
        End Get
        Set(ByVal value As String)
            mGlobalMacroID = value
        End Set
    End Property

End Class
