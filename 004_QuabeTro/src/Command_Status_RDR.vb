' Builds the text of a reader status request: code 407, the SPM number, then a start reader and a
' count, separated by spaces.
Imports System.Xml.Serialization


<Serializable()> _
Public Class Command_Status_RDR
    Inherits baseCommand


    Private _startrdr As Short
    Private _count As Short
    Public Sub New()

    End Sub

    Public Property StartReader() As Short
        Get
            Return _startrdr
        End Get
        Set(ByVal value As Short)
            ' Values outside 0 to 63 are ignored without error, leaving the previous value (0 by
            ' default) in place.
            If value > -1 And value < 64 Then
                _startrdr = value
            End If
        End Set
    End Property
    Public Property Count() As Short
        Get
            Return _count
        End Get
        Set(ByVal value As Short)
            ' Count uses the same 0 to 63 range as StartReader.
            If value > -1 And value < 64 Then
                _count = value
            End If
        End Set
    End Property


    Public Overrides Function ToString() As String
        Return "407 " & SPMNumber & " " & StartReader & " " & Count
    End Function
End Class
