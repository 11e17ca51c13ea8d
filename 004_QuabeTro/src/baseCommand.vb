''' <summary>
''' The base of every controller command: the number of the SPM (controller) the command goes to.
''' Each command's ToString builds its command line from it, "NNN SPMNumber args".
''' </summary>
<Serializable()>
Public Class baseCommand

    Private mSPMNumber As Integer

    Public Property SPMNumber() As Integer
        Get
            Return mSPMNumber
        End Get
        Set(ByVal value As Integer)
            mSPMNumber = value
        End Set
    End Property

End Class
