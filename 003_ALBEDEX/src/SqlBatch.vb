' Builds one SQL script in a StringBuilder. The constructor and Clear open it with SET XACT_ABORT
' ON and BEGIN TRANSACTION, AddCommand adds statements, and ToString closes it with COMMIT
' TRANSACTION.
Imports System.Text
Public Class SqlBatch

	Private _CommandText As StringBuilder

    Public Sub New()
        _CommandText = New StringBuilder()
        BeginTransaction()
    End Sub

    Public Function AddCommand(ByVal sCommand As String) As Boolean
        ' Each command gets its own CRLF-terminated line, and the result is always True.
        _CommandText.Append(sCommand & vbCrLf)
        Return True
    End Function
    Public Overrides Function ToString() As String
        ' Appends COMMIT TRANSACTION to the builder before reading its text.
        EndTransaction()
        Return _CommandText.ToString()
    End Function

    Private Sub AppendLine(ByVal sText As String)
        _CommandText.Append(sText & vbCrLf)
    End Sub

    Private Sub BeginTransaction()
        AppendLine("SET XACT_ABORT ON ")
        AppendLine("BEGIN TRANSACTION ")
    End Sub

    Private Sub EndTransaction()
        AppendLine("COMMIT TRANSACTION")
    End Sub

    Public Sub Clear()
        _CommandText = Nothing
        ' After Clear the builder holds only the SET and BEGIN lines, as after the constructor.
        _CommandText = New StringBuilder()
        BeginTransaction()
    End Sub

End Class
