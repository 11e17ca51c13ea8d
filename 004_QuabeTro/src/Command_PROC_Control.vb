''' <summary>
''' Requests an action on one procedure, such as aborting a delay or executing or resuming a type,
''' and renders it as "312 &lt;SPM&gt; &lt;procedure&gt; &lt;action&gt;".
''' </summary>
<Serializable()> _
Public Class Command_PROC_Control
    Inherits baseCommand

    Private _procedurenumber As Int16

    Public Enum enProcedureControl
        eAbortDelay = 1
        eExecuteTypeA = 2
        eResumeDelayed = 3
        eExecuteTypeB = 4
        eExecuteTypeC = 5
        eExecuteTypeD = 6
        eResumeTypeB = 7
        eResumeTypeC = 8
        eResumeTypeD = 9
    End Enum
    Private _procedurecommand As enProcedureControl

    Public Property ProcedureNumber() As Int16
        Get
            Return _procedurenumber
        End Get
        Set(ByVal Value As Int16)
            ' Only negative numbers are rejected; there is no upper bound here.
            If Value > -1 Then
                _procedurenumber = Value
            End If
        End Set
    End Property

    Public Property ProcedureCommand() As enProcedureControl
        Get
            Return _procedurecommand
        End Get
        Set(ByVal Value As enProcedureControl)
            _procedurecommand = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Example: procedure 12 with eResumeTypeB on SPM 1 renders as "312 1 12 7".
        Return "312 " & SPMNumber & " " & ProcedureNumber & " " & ProcedureCommand
    End Function
End Class
