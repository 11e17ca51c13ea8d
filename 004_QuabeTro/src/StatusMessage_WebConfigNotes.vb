' Stores a free-text note for one controller, capped at 250 characters, and formats it as a status
' line: 901, the inherited SPMNumber, then the note in double quotes.
Imports System.ComponentModel
Imports ZenreRix
Imports ALBEDEX

<Serializable()>
Public Class StatusMessage_WebConfigNotes
    Inherits StatusMessage


#Region " Properties "
    Dim _notes As String

    <Category("General"), DisplayName("Notes"), Description("Enter the Note for this controller.")>
    Public Property Notes() As String
        Get
            Return _notes
        End Get
        Set(value As String)
            Try
                ' Len of Nothing is 0, so a null note stays Nothing, and a 300-character value
                ' keeps only its first 250.
                If Len(value) > 250 Then
                    _notes = Left(value, 250)
                Else
                    _notes = value
                End If
            Catch ex As Exception
                _notes = value
            End Try
        End Set
    End Property

#End Region
    Public Overrides Function ToString() As String
        Return "901 " & SPMNumber & " """ & Notes & """"
    End Function
End Class
