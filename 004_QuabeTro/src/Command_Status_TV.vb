' Builds the text of a trigger variable status request: code 409, the SPM number, a start trigger
' variable and a count, joined by spaces.
Imports System.Xml.Serialization


<Serializable()> _
Public Class Command_Status_TV
    Inherits baseCommand


    Private _starttriggervariable As Short
    Private _count As Short
    Public Sub New()

    End Sub

    Public Property StartTriggerVariable() As Short
        Get
            Return _starttriggervariable
        End Get
        Set(ByVal value As Short)
            ' Only 0 to 127 is stored; out-of-range input is dropped without error, so the field
            ' stays at its previous value.
            If value > -1 And value < 128 Then
                _starttriggervariable = value
            End If
        End Set
    End Property
    Public Property Count() As Short
        Get
            Return _count
        End Get
        Set(ByVal value As Short)
            ' Count accepts the same 0 to 127 range; for example, setting -1 leaves it unchanged.
            If value > -1 And value < 128 Then
                _count = value
            End If
        End Set
    End Property


    Public Overrides Function ToString() As String
        Return "409 " & SPMNumber & " " & StartTriggerVariable & " " & Count
    End Function

End Class
