' Declares the report message and detail types as bare subclasses, plus a collection that loads
' message status details for a session. Search builds one stored procedure call from a
' ReportDefinition, reads each row into a ReportMessageDetail by column position and adds it to
' the collection.
Imports System.Data.SqlClient

<Serializable()> _
Public Class ReportMessage
    Inherits cReportMessage

End Class

<Serializable()> _
Public Class ReportMessageDetail
    Inherits cReportMessageDetail

End Class

<Serializable()> _
Public Class ReportMessageDetails
    Inherits CollectionBase
    Public CollectionName As String = "ReportMessageDetails"

    Public Sub Search(ByVal sessionid As String, ByVal pObj As ReportDefinition)

        Dim m_dac As New DAC

        Dim sDir As String
        ' ReportSortOrder 0 gives ASC; any other value gives DESC.
        If pObj.ReportSortOrder = 0 Then sDir = "ASC" Else sDir = "DESC"
        Dim sCol As String = pObj.ReportSortField
        Dim iTopX As String = pObj.TopX

        ' Only ReportType 255 issues a procedure call here; any other type sends nothing before
        ' the reading loop.
        Select Case pObj.ReportType
            Case 255
                ' Each text value has every single quote doubled, so ab'c is sent inside its
                ' quotes as 'ab''c' and the value stays within its literal.
                m_dac.execReader("usp_GetReportMessage_255 '" & Replace(sessionid, "'", "''") & "', '" & Replace(sCol, "'", "''") & "', '" & sDir & "', '" & Replace(iTopX, "'", "''") & "', '" & Replace(CStr(pObj.Param4), "'", "''") & "'")
        End Select

        Dim obj As ReportMessageDetail
        While m_dac.mdataReader.Read

            ' A row that fails any conversion, such as a DBNull in column 3, 4 or 6, is skipped
            ' without logging, and reading continues with the next row.
            Try
                obj = New ReportMessageDetail
                obj.MessageStatusDetailID = m_dac.mdataReader(0).ToString
                obj.MessageID = m_dac.mdataReader(1).ToString
                obj.UserAccountID = m_dac.mdataReader(2).ToString
                obj.MessageStatusOld = CInt(m_dac.mdataReader.GetValue(3))
                obj.MessageStatusNew = CInt(m_dac.mdataReader.GetValue(4))
                obj.Notes = m_dac.mdataReader(5).ToString
                obj.UpdateTimeStamp = m_dac.mdataReader.GetDateTime(6)
                obj.UserName = m_dac.mdataReader(7).ToString
                obj.IPAddress = m_dac.mdataReader(8).ToString
                obj.ObjectID = m_dac.mdataReader(9).ToString

                Me.Add(obj)
            Catch
            End Try
        End While

    End Sub

    Default Public Overloads Property Item(ByVal index As Integer) As ReportMessageDetail
        Get
            ' Returns Nothing for a bad index or a non-detail item instead of raising an
            ' exception.
            Try
                Return CType(MyBase.Item(index), ReportMessageDetail)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As ReportMessageDetail)
            MyBase.Item(index) = Value
        End Set
    End Property

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)

    End Sub

End Class
