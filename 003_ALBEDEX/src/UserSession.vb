''' <summary>
''' Wraps the inherited user-session type and provides a typed collection that a report search fills
''' from stored-procedure rows. Search picks the procedure by report type, builds the call text with
''' quote-doubled arguments, then reads each row into a new UserSession and adds it. The reader is
''' closed in a Finally block, so it is released even when reading throws.
''' </summary>
<Serializable()>
Public Class UserSession
    Inherits cUserSession
End Class

'*************************************************************************************************
'* UserSessions
'*************************************************************************************************
<Serializable()>
Public Class UserSessions
    Inherits UserSessionCollection


    Public CollectionName As String

    Public Sub New()
        Me.CollectionName = "UserSessions"
    End Sub

    ''' <summary>
    ''' Casts the base item to UserSession. A bad index or a wrong type returns Nothing instead of
    ''' throwing.
    ''' </summary>
    Default Public Shadows Property Item(ByVal index As Integer) As UserSession
        Get
            Try
                Return CType(MyBase.Item(index), UserSession)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As UserSession)
            MyBase.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' When the cursor sits at Count, it is reset with MoveFirst. Nothing comes back only when that
    ''' reset returns False.
    ''' </summary>
    Public Shadows Function Current() As UserSession
        If mindex = Count AndAlso Not MoveFirst() Then
            Return Nothing
        Else
            Return Me.Item(mindex)
        End If
    End Function

    ''' <summary>
    ''' Only report type 500 issues a query; it passes the session id, sort field, ASC or DESC, and
    ''' Param1 to the procedure.
    ''' </summary>
    Public Sub Search(ByVal sessionid As String, ByVal pObj As ReportDefinition)
        Dim dao As DAC = New DAC
        Dim sort_order As String
        Dim sort_field As String
        If pObj.ReportSortOrder = ReportSortOrderEnum.Ascending Then
            sort_order = "ASC"
        Else
            sort_order = "DESC"

        End If

        sort_field = pObj.ReportSortField

        Dim limit As String = CStr(pObj.TopX)

        Select Case pObj.ReportType
            Case 500
                ' Single quotes inside the text arguments are doubled, so a'b is sent as a''b
                ' inside the quoted literal. sort_order is always ASC or DESC and is not escaped.
                dao.execReader("usp_GetReportMessage_500 '" & Replace(sessionid, "'", "''") & "', '" & Replace(sort_field, "'", "''") & "', '" & sort_order & "', '" & Replace(pObj.Param1, "'", "''") & "'", "", "", "", "", "")
        End Select
        Try
            Do While dao.mdataReader.Read
                ' If any conversion other than the end time fails, the row is skipped silently and
                ' reading continues with the next row.
                Try
                    Dim i As New UserSession()
                    i.UserSessionID = dao.mdataReader.Item(0).ToString
                    i.UserAccountID = dao.mdataReader.Item(1).ToString
                    i.StartTime = dao.mdataReader.GetDateTime(2)
                    ' A NULL or non-date end time becomes Nothing instead of dropping the row.
                    Try
                        i.EndTime = dao.mdataReader.GetDateTime(3)
                    Catch ex As Exception
                        i.EndTime = Nothing
                    End Try
                    i.IPAdress = dao.mdataReader.Item(4).ToString
                    Me.Add(i)
                Catch ex As Exception

                End Try

            Loop
        Finally
            If dao.mdataReader IsNot Nothing Then
                dao.mdataReader.Close()
            End If
        End Try

    End Sub


    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    ''' <summary>
    ''' Supplies a new UserSession through the ByRef argument.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)

        obj = New UserSession
    End Sub
End Class
