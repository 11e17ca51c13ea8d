' Runs one of many numbered message reports for a session and turns the returned rows into
' ReportMessage objects held in this collection. Search takes its inputs from a ReportDefinition:
' sort field and order, a time window or TopX, the Param2 to Param7 values, the target database,
' and the video and photo flags. It escapes every text argument and picks a stored procedure by
' ReportType and, for windowed reports, by sort field. It then reads the rows, applies the video
' and photo filters and records how many rows were kept. AddChild attaches video clips to the
' current message.
Option Strict Off
Option Explicit On
Imports Utility
Imports TracerX

<Serializable()> Public Class ReportMessages
    Inherits CollectionBase
    Public CollectionName As String = "ReportMessages"
    ''' <summary>
    ''' Search sets this to Me.Count after filtering, so it counts kept rows, not rows the procedure
    ''' returned. For example, 40 rows read with a video-only filter that keeps 12 give 12.
    ''' </summary>
    Private _TotalRecordCount As Integer
    Private _BatchStart As Integer
    Private _BatchEnd As Integer
    Private _LastBatch As Boolean
    Property TotalRecordCount() As Integer
        Get
            Return _TotalRecordCount
        End Get
        Set(ByVal Value As Integer)
            _TotalRecordCount = Value
        End Set
    End Property
    Property BatchStart() As Integer
        Get
            Return _BatchStart
        End Get
        Set(ByVal Value As Integer)
            _BatchStart = Value
        End Set
    End Property
    Property BatchEnd() As Integer
        Get
            Return _BatchEnd
        End Get
        Set(ByVal Value As Integer)
            _BatchEnd = Value
        End Set
    End Property
    Property LastBatch() As Boolean
        Get
            Return _LastBatch
        End Get
        Set(ByVal Value As Boolean)
            _LastBatch = Value
        End Set
    End Property
    ''' <summary>
    ''' Prepares a value for a single-quoted T-SQL literal. Nothing becomes an empty string and each
    ''' single quote is doubled, so ab'c becomes ab''c; once Search wraps it in quotes, the server
    ''' reads it as ab'c.
    ''' </summary>
    Private Shared Function SqlTextValue(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' pObj must not be Nothing, because its properties are read at once. The steps run in a fixed
    ''' chain: values are read from pObj, escaped, placed into exactly one procedure call, and the
    ''' rows that call returns are filtered and appended. Search never clears the collection first.
    ''' </summary>
    Sub Search(ByVal sessionid As String, ByVal pObj As ReportDefinition)
        Dim DB As New DAC
        Dim strLocalString As String
        Dim strSortField As String
        Dim strSortOrder As String
        Dim strTopX As String
        Dim strStartTimeStamp As String
        Dim strEndTimeStamp As String
        ' The last argument of every procedure call is this database name. It is the catalog DB is
        ' connected to, unless ArchivedTransactionsOnly swaps in ArchiveDatabaseName below.
        Dim strReportDBName As String = DB.InitialCatalog
        Dim bIncludeVideo As Boolean = pObj.IncludeVideo
        Dim bVideoOnly As Boolean = pObj.VideoOnly
        ' bHasPhoto takes PhotoOnly and bDoesNotHavePhoto takes IncludePhoto. Further down, the
        ' first keeps rows whose card holder has a photo file and the second keeps rows whose card
        ' holder has none.
        Dim bHasPhoto As Boolean = pObj.PhotoOnly        ' can be false
        Dim bDoesNotHavePhoto As Boolean = pObj.IncludePhoto ' can be false
        ' Read from the Web config, unlike the ApplicationConfig used for report layouts, and the
        ' default is not saved back. The card holder ID is appended directly, so the folder needs
        ' a trailing separator. The default has one: for assembly folder X the photo tested is
        ' X\Photos\ followed by the ID, with no extension added.
        Dim strPhotoPath As String = (New AppSettings(AppSettings.Config.Web, "Eclipse Database")).GetSetting("PhotoPath") ' Photos subFolder 
        Dim objMessage As ReportMessage

        If strPhotoPath = "" Then
            strPhotoPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Photos\"
        End If
        ' Both ends use the yyyyMMdd HH:mm:ss layout: year, month and day as eight digits, a
        ' space, then a 24-hour time. So 1:05:30 PM is written 13:05:30, and any fraction of a
        ' second is dropped.
        strStartTimeStamp = Format(pObj.StartTime, "yyyyMMdd HH:mm:ss")
        strEndTimeStamp = Format(pObj.EndTime, "yyyyMMdd HH:mm:ss")
        ' Any value other than Ascending, including an unexpected one, gives DESC.
        If pObj.ReportSortOrder = ReportSortOrderEnum.Ascending Then
            strSortOrder = "ASC"
        Else
            strSortOrder = "DESC"
        End If

        strSortField = pObj.ReportSortField
        strTopX = pObj.TopX

        ' Only an explicit True swaps databases. If ArchiveDatabaseName is Nothing, SqlTextValue
        ' below turns it into an empty string in the call.
        If pObj.ArchivedTransactionsOnly = True Then
            strReportDBName = pObj.ArchiveDatabaseName
        End If
        ' This is logged before escaping, so the database name appears here as configured, with
        ' single quotes not yet doubled.
        GalribexLog.Debug("Running Report Type " & pObj.ReportType & " from " & strReportDBName & " bHasPhoto=" & bHasPhoto.ToString & " bDoesNotHavePhoto=" & bDoesNotHavePhoto.ToString)
        ' Every text argument is escaped once, here, before any call is built. Sort order and
        ' timestamps contain no quotes, so escaping leaves them unchanged, and the sort field
        ' keeps its value for the Select Case matches below unless it holds a quote.
        sessionid = SqlTextValue(sessionid)
        strSortField = SqlTextValue(strSortField)
        strSortOrder = SqlTextValue(strSortOrder)
        strTopX = SqlTextValue(strTopX)
        strStartTimeStamp = SqlTextValue(strStartTimeStamp)
        strEndTimeStamp = SqlTextValue(strEndTimeStamp)
        strReportDBName = SqlTextValue(strReportDBName)
        Dim strParam2 As String = SqlTextValue(pObj.Param2)
        Dim strParam3 As String = SqlTextValue(pObj.Param3)
        Dim strParam4 As String = SqlTextValue(pObj.Param4)
        Dim strParam5 As String = SqlTextValue(pObj.Param5)
        Dim strParam6 As String = SqlTextValue(pObj.Param6)
        Dim strParam7 As String = SqlTextValue(pObj.Param7)
        ' Reports 1 to 22 take the start and end timestamps. Reports 23 to 44 take TopX instead
        ' and mirror them: report n + 22 passes the same Param values as report n, so 17 and 39
        ' both pass Param2 and Param6. Among 45 to 50, reports 45, 47 and 48 take the window,
        ' while 46, 49 and 50 are their TopX forms. A ReportType with no Case issues no procedure
        ' call.
        Select Case pObj.ReportType
            ' Report 1 passes no Param value. With session ab'c, field CardNumber and order ASC,
            ' the default branch sends usp_GetReportMessage_1 'ab''c', 'CardNumber', 'ASC',
            ' followed by the quoted start, end and database name. Later windowed reports insert
            ' their Param values between the end timestamp and the database.
            Case 1

                ' Windowed reports pick one of three procedures by sort field: the spm suffix for
                ' TimeStamp_SPM, the gmt suffix for TimeStamp_GMT, and the plain name for any
                ' other field. The sort field and order are still passed as arguments in all
                ' three.
                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_1spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_1gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_1 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strReportDBName & "'", "", "", "", "", "")

                End Select
            ' Report 2 adds Param2 between the end timestamp and the database name.
            Case 2

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_2spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_2gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_2 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            ' Report 3 passes Param3 in that same position.
            Case 3

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_3spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_3gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_3 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            ' Types 4 to 7 share one procedure family and one value, Param4. ReportType itself is
            ' not among the arguments, so the four types send identical calls for identical
            ' inputs.
            Case 4 To 7
                '4 Access denied
                '5 Alarm masking recovers
                '6 Alarm masking (Expects results back quicker)
                '7 Input On Warning Message Initiates
                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_4to7spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_4to7gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_4to7 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            ' Report 8 passes Param5. It is the only windowed report whose command text, already
            ' escaped as sent, is written to the Verbose log before it runs.
            Case 8

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        GalribexLog.Verbose("execReader: usp_GetReportMessage_8spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strReportDBName & "'")
                        DB.execReader("usp_GetReportMessage_8spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        GalribexLog.Verbose("execReader: usp_GetReportMessage_8gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strReportDBName & "'")
                        DB.execReader("usp_GetReportMessage_8gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        GalribexLog.Verbose("execReader: usp_GetReportMessage_8 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strReportDBName & "'")
                        DB.execReader("usp_GetReportMessage_8 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            ' Report 9 passes Param6.
            Case 9

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_9spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_9gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_9 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            ' Report 10 is the only windowed report that passes Param7; its TopX counterpart is
            ' 32.
            Case 10

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_10spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam7 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_10gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam7 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_10 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam7 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            ' Types 11 to 14 share procedures and pass two values, Param4 then Param6.
            Case 11 To 14
                'portal, reader, time zone mismatch
                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_11to14spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_11to14gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_11to14 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            ' Report 15 passes Param4 then Param5.
            Case 15

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_15spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_15gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_15 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            ' Report 16 passes Param4, Param5 and Param6, three values in ascending order.
            Case 16

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_16spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_16gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_16 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam4 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            ' Reports 17 to 22 combine Param2 or Param3 with Param5, Param6 or both. The sets are
            ' 17: 2 and 6, 18: 3 and 6, 19: 2 and 5, 20: 2, 5 and 6, 21: 3 and 5, 22: 3, 5 and 6,
            ' always in ascending Param order.
            Case 17

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_17spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_17gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_17 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            Case 18

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_18spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_18gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_18 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            Case 19

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_19spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_19gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_19 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            Case 20

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_20spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_20gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_20 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam2 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            Case 21

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_21spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_21gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_21 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            Case 22

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_22spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_22gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_22 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam3 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                End Select

            ' From report 23 onward the calls have no sort-field variants and no time window; TopX
            ' takes the place of both timestamps. Report 23 sends only the session, sort field,
            ' order, TopX and database.
            Case 23

                DB.execReader("usp_GetReportMessage_23 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strReportDBName & "'", "", "", "", "", "")
            ' Reports 24 and 25 mirror 2 and 3, passing Param2 or Param3 after TopX.
            Case 24

                DB.execReader("usp_GetReportMessage_24 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam2 & "', '" & strReportDBName & "'", "", "", "", "", "")
            Case 25

                DB.execReader("usp_GetReportMessage_25 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam3 & "', '" & strReportDBName & "'", "", "", "", "", "")
            ' Types 26 to 29 share one procedure with Param4, mirroring 4 to 7.
            Case 26 To 29

                DB.execReader("usp_GetReportMessage_26to29 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam4 & "', '" & strReportDBName & "'", "", "", "", "", "")
            ' Reports 30, 31 and 32 pass Param5, Param6 and Param7 respectively, mirroring 8, 9
            ' and 10.
            Case 30

                DB.execReader("usp_GetReportMessage_30 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
            Case 31

                DB.execReader("usp_GetReportMessage_31 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
            Case 32

                DB.execReader("usp_GetReportMessage_32 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam7 & "', '" & strReportDBName & "'", "", "", "", "", "")
            ' Types 33 to 36 mirror 11 to 14, passing Param4 then Param6 after TopX.
            Case 33 To 36 ' CSN 4 only

                DB.execReader("usp_GetReportMessage_33to36 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam4 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
            ' Reports 37 and 38 mirror 15 and 16.
            Case 37

                DB.execReader("usp_GetReportMessage_37 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam4 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")

            Case 38

                DB.execReader("usp_GetReportMessage_38 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam4 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
            ' Reports 39 to 44 mirror 17 to 22 with the same Param pairs and triples.
            Case 39

                DB.execReader("usp_GetReportMessage_39 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam2 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
            Case 40

                DB.execReader("usp_GetReportMessage_40 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam3 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
            Case 41

                DB.execReader("usp_GetReportMessage_41 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam2 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
            Case 42

                DB.execReader("usp_GetReportMessage_42 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam2 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
            Case 43

                DB.execReader("usp_GetReportMessage_43 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam3 & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
            Case 44

                DB.execReader("usp_GetReportMessage_44 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam3 & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
            ' Report 45 is the only report after 22 that still picks its procedure by sort field.
            ' It passes Param5 and Param6 after the window.
            Case 45

                Select Case strSortField
                    Case "TimeStamp_SPM"
                        DB.execReader("usp_GetReportMessage_45spm '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case "TimeStamp_GMT"
                        DB.execReader("usp_GetReportMessage_45gmt '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
                    Case Else
                        DB.execReader("usp_GetReportMessage_45 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")

                End Select
            ' Report 46 is the TopX form of 45.
            Case 46

                DB.execReader("usp_GetReportMessage_46 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
            ' Reports 47 and 48 take the time window but always call the plain procedure, whatever
            ' the sort field.
            Case 47

                DB.execReader("usp_GetReportMessage_47 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
            Case 48

                DB.execReader("usp_GetReportMessage_48 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strStartTimeStamp & "', '" & strEndTimeStamp & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
            ' Reports 49 and 50 are the TopX forms of 47 and 48.
            Case 49

                DB.execReader("usp_GetReportMessage_49 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam5 & "', '" & strReportDBName & "'", "", "", "", "", "")
            Case 50

                DB.execReader("usp_GetReportMessage_50 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam5 & "', '" & strParam6 & "', '" & strReportDBName & "'", "", "", "", "", "")
            ' Report 300 takes TopX and Param4, like 26 to 29, under its own procedure.
            Case 300 ' superuser report

                DB.execReader("usp_GetReportMessage_300 '" & sessionid & "', '" & strSortField & "', '" & strSortOrder & "', '" & strTopX & "', '" & strParam4 & "', '" & strReportDBName & "'", "", "", "", "", "")
        End Select
        ' The Finally closes the reader even when Read itself throws. Failures inside one row are
        ' caught per row below, so only an error from Read ends the loop early and reaches the
        ' caller.
        Try
            Do While DB.mdataReader.Read
                Try
                    objMessage = New ReportMessage
                    ' Columns 0 to 9 are required. GetInt64, GetInt32 and GetDateTime throw on
                    ' DBNull or a different type, and any throw here drops the whole row through
                    ' the Catch at the end of the loop body.
                    objMessage.CardNumber = DB.mdataReader.GetInt64(0)
                    objMessage.Description = DB.mdataReader(1).ToString
                    objMessage.Detail = DB.mdataReader(2).ToString
                    objMessage.GatewayDescription = DB.mdataReader(3).ToString
                    objMessage.MessageDescription = DB.mdataReader(4).ToString
                    objMessage.SerialNumber = DB.mdataReader.GetInt32(5)
                    objMessage.SPMDescription = DB.mdataReader(6).ToString 'SPM_Address
                    objMessage.TimeStamp_GMT = DB.mdataReader.GetDateTime(7)
                    objMessage.TimeStamp_SPM = DB.mdataReader.GetDateTime(8)
                    objMessage.TimeStamp_Server = DB.mdataReader.GetDateTime(9)
                    ' Columns 10 to 25 are optional, each in its own Try. A procedure that returns
                    ' fewer columns, a DBNull in a typed column, or a type mismatch leaves just
                    ' that property at its default and keeps the row. Text columns read with
                    ' ToString turn DBNull into an empty string.
                    Try
                        objMessage.MessageType = DB.mdataReader.GetInt32(10)
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.VideoCameraID = DB.mdataReader(11).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.VideoCompositeID = DB.mdataReader(12).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.CardHolderID = DB.mdataReader(13).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.FirstName = DB.mdataReader(14).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.MiddleName = DB.mdataReader(15).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.LastName = DB.mdataReader(16).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.AccessGroupID = DB.mdataReader(17).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.Priority = DB.mdataReader.GetInt32(18)
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.DeviceTypeID = DB.mdataReader(19).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.MessageID = DB.mdataReader(20).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.ObjectID = DB.mdataReader(21).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.CardStatusID = DB.mdataReader(22).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.CardStatusDescription = DB.mdataReader(23).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.Imprint = DB.mdataReader(24).ToString
                    Catch ex As Exception
                    End Try
                    Try
                        objMessage.FacilityCode = DB.mdataReader.GetInt64(25)
                    Catch ex As Exception
                    End Try
                    ' Clips are fetched for every row read while IncludeVideo is True, before any
                    ' filter, so a video-only report also queries clips for rows it then drops.
                    If bIncludeVideo = True Then
                        objMessage.GetVideoClipCollection() 'Search for video clips related to this access card message
                    End If
                    ' Video-only takes precedence when IncludeVideo and VideoOnly are both True,
                    ' and it drops rows with no clips. VideoOnly alone has no effect, and the row
                    ' falls through to the photo test.
                    If bIncludeVideo = True AndAlso bVideoOnly = True Then
                        If objMessage.VideoClipCollection.Count > 0 Then
                            Add(objMessage)
                        End If
                    ElseIf bHasPhoto = True Or bDoesNotHavePhoto = True Then
                        ' A message with no card holder ID has no photo file name to test, and it
                        ' is kept whichever photo flag is set.
                        If objMessage.CardHolderID <> "" Then
                            ' does file exist
                            Dim strColFilename As String = strPhotoPath & objMessage.CardHolderID
                            Dim bFileExists As Boolean = False
                            GalribexLog.Verbose("ReportMessages.Search: Looking for file -> " & strColFilename)
                            bFileExists = System.IO.File.Exists(strColFilename)
                            GalribexLog.Verbose("ReportMessages.Search: File Exists is " & bFileExists.ToString)

                            ' With only PhotoOnly set, a row is kept when the file exists; with
                            ' only IncludePhoto set, it is kept when the file is absent. With both
                            ' set, every row passes one branch or the other.
                            If bHasPhoto = True And bFileExists = True Then
                                Add(objMessage)
                            ElseIf bDoesNotHavePhoto = True And bFileExists = False Then
                                Add(objMessage)
                            End If
                        Else
                            Add(objMessage)
                        End If
                    Else
                        ' With neither video-only nor a photo flag set, every row that converted
                        ' is kept.
                        Add(objMessage)
                    End If
                Catch ex As Exception
                    GalribexLog.Error("ReportMessages:" & ex.ToString)
                End Try

            Loop
        Finally
            If DB.mdataReader IsNot Nothing Then DB.mdataReader.Close()
        End Try
        ' The count is taken after filtering and includes any items already in the collection
        ' before this call. A second Search on the same instance therefore adds its rows to the
        ' first result.
        TotalRecordCount = Me.Count
        GalribexLog.Debug("Record Count for this report was " & TotalRecordCount)
    End Sub
    ''' <summary>
    ''' Returns Nothing for an out-of-range index or a non-ReportMessage item instead of throwing;
    ''' the setter has no such guard.
    ''' </summary>
    Default Overloads Property Item(ByVal index As Integer) As ReportMessage
        Get
            Try
                Item = CType(MyBase.Item(index), ReportMessage)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As ReportMessage)
            MyBase.Item(index) = Value
        End Set
    End Property
    ' For Class Relationships
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        'Determine which child collection(in dev's code) will receive this Child
        Select Case childCollectionName
            ' Only the VideoClipCollection name is handled. The child goes into the clip list of
            ' the message returned by Current, and the caller's variable is then given a new
            ' VideoClip through ByRef. Any other name adds nothing, and Nothing is returned either
            ' way.
            Case "VideoClipCollection"
                Current.VideoClipCollection.Add(objChild)
                objChild = New VideoClip
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Creates no item and always returns 0.
    ''' </summary>
    Public Overrides Function AddNew() As Integer
        Return 0
    End Function
    ''' <summary>
    ''' Leaves obj as passed in, whereas the NewBaseType in ReportDefinitions supplies a new item.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
    End Sub
End Class
