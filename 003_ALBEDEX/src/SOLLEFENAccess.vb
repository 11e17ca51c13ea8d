Imports System.Data
Imports ALBEDEX.CredentialFactory

''' <summary>
''' Typed collection of MapDiagram objects over MapDiagramCollection; it keeps no child collections,
''' so AddChild ignores every name.
''' </summary>
<Serializable()> Public Class MapDiagrams
    Inherits MapDiagramCollection

    ''' <summary>
    ''' Holds the collection's own class name, set once in the constructor; nothing in this class
    ''' reads it back.
    ''' </summary>
    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "MapDiagrams"
    End Sub
    ''' <summary>
    ''' The getter casts the base slot to MapDiagram and turns any failure into Nothing, such as an
    ''' index outside 0 to Count-1 or an element of another type, so callers must test for Nothing
    ''' rather than catch an exception.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As MapDiagram
        Get
            Try
                Item = CType(MyBase.Item(index), MapDiagram)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As MapDiagram)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the shared cursor mindex; when it sits one past the end (mindex = Count, e.g. 3 with
    ''' three items), it rewinds with MoveFirst before reading.
    ''' </summary>
    Public Function Current() As MapDiagram
        If mindex = Count Then
            If MoveFirst() = False Then
                ' MoveFirst reported False, so there is no element to rewind to and Nothing is
                ' returned instead of indexing.
                Return Nothing
            End If
        End If
        ' If mindex is still out of range here, the Item getter yields Nothing rather than
        ' throwing.
        Current = Me.Item(mindex)
    End Function
    ''' <summary>
    ''' No child collection names are recognised, so objChild is left exactly as passed.
    ''' </summary>
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        Return Nothing
    End Function
    ''' <summary>
    ''' The body is empty, so the function yields 0, the Integer default.
    ''' </summary>
    Overrides Function AddNew() As Integer

    End Function
    ''' <summary>
    ''' Factory hook: replaces the caller's reference, passed ByRef, with a new MapDiagram.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New MapDiagram
    End Sub
End Class

''' <summary>
''' Adds no members of its own; MasterHolidays creates instances of it in NewBaseType.
''' </summary>
<Serializable()> Public Class MasterHoliday
    Inherits cMasterHoliday

    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' Same typed-collection pattern as MapDiagrams, for MasterHoliday elements and with no child
''' collections.
''' </summary>
<Serializable()> Public Class MasterHolidays
    Inherits MasterHolidayCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "MasterHolidays"
    End Sub
    ''' <summary>
    ''' Returns Nothing for a bad index or an element that is not a MasterHoliday.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As MasterHoliday
        Get
            Try
                Item = CType(MyBase.Item(index), MasterHoliday)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As MasterHoliday)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As MasterHoliday
        If mindex = Count Then
            If MoveFirst() = False Then
                Return Nothing
            End If
        End If
        Current = Me.Item(mindex)
    End Function
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        Return Nothing
    End Function
    Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New MasterHoliday
    End Sub
End Class

''' <summary>
''' Same pattern for MasterScheduleInterval elements; these are also the objects that
''' MasterSchedules.AddChild creates for its interval children.
''' </summary>
<Serializable()> Public Class MasterScheduleIntervals
    Inherits MasterScheduleIntervalCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "MasterScheduleIntervals"
    End Sub
    Default Public Property Item(ByVal index As Integer) As MasterScheduleInterval
        Get
            Try
                Item = CType(MyBase.Item(index), MasterScheduleInterval)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As MasterScheduleInterval)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As MasterScheduleInterval
        If mindex = Count Then
            If MoveFirst() = False Then
                Return Nothing
            End If
        End If
        Current = Me.Item(mindex)
    End Function
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        Return Nothing
    End Function
    Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New MasterScheduleInterval
    End Sub
End Class

''' <summary>
''' Typed collection of MasterSchedule objects whose AddChild can file two kinds of nested children
''' under the schedule at the cursor.
''' </summary>
<Serializable()> Public Class MasterSchedules
    Inherits MasterScheduleCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "MasterSchedules"
    End Sub
    Default Public Property Item(ByVal index As Integer) As MasterSchedule
        Get
            Try
                Item = CType(MyBase.Item(index), MasterSchedule)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As MasterSchedule)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As MasterSchedule
        If mindex = Count Then
            If MoveFirst() = False Then
                Return Nothing
            End If
        End If
        Current = Me.Item(mindex)
    End Function
    ''' <summary>
    ''' Adds the filled child to the matching collection of the current schedule, then swaps in a
    ''' new empty object of the same kind through the ByRef argument so the caller can fill the next
    ''' child; the return value is always Nothing.
    ''' </summary>
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        ' A name matching no Case has no effect, and objChild is left unchanged.
        Select Case childCollectionName
            Case "MasterScheduleIntervalCollection"
                ' Current is evaluated for each child, so the child goes to whichever schedule the
                ' cursor points at now; if Current returns Nothing, this member access throws.
                Current.MasterScheduleIntervalCollection.Add(objChild)
                objChild = New MasterScheduleInterval
            Case "AccessLevelReaderScheduleCollection"
                Current.AccessLevelReaderScheduleCollection.Add(objChild)
                objChild = New AccessLevelReaderSchedule
        End Select
        Return Nothing
    End Function
    Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New MasterSchedule
    End Sub
End Class

''' <summary>
''' Adds no members; MenuListItems creates instances of it in NewBaseType.
''' </summary>
<Serializable()> Public Class MenuListItem
    Inherits cMenuListItem

    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' Typed collection of MenuListItem objects with one kind of nested child.
''' </summary>
<Serializable()> Public Class MenuListItems
    Inherits MenuListItemCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "MenuListItems"
    End Sub
    Default Public Property Item(ByVal index As Integer) As MenuListItem
        Get
            Try
                Item = CType(MyBase.Item(index), MenuListItem)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As MenuListItem)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As MenuListItem
        If mindex = Count Then
            If MoveFirst() = False Then
                Return Nothing
            End If
        End If
        Current = Me.Item(mindex)
    End Function
    ''' <summary>
    ''' Files a filled UserAccountTypeMenuItem under the current menu item and gives the caller a
    ''' fresh one through objChild; any other name does nothing.
    ''' </summary>
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        Select Case childCollectionName
            Case "UserAccountTypeMenuItemCollection"
                Current.UserAccountTypeMenuItemCollection.Add(objChild)
                objChild = New UserAccountTypeMenuItem
        End Select
        Return Nothing
    End Function
    Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New MenuListItem
    End Sub
End Class

''' <summary>
''' Adds no members; MonitorPoints and Panels.AddChild both create instances of it.
''' </summary>
<Serializable()> Public Class MonitorPoint
    Inherits cMonitorPoint

    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' Same typed-collection pattern for MonitorPoint elements, with no child collections.
''' </summary>
<Serializable()> Public Class MonitorPoints
    Inherits MonitorPointCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "MonitorPoints"
    End Sub
    Default Public Property Item(ByVal index As Integer) As MonitorPoint
        Get
            Try
                Item = CType(MyBase.Item(index), MonitorPoint)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As MonitorPoint)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As MonitorPoint
        If mindex = Count Then
            If MoveFirst() = False Then
                Return Nothing
            End If
        End If
        Current = Me.Item(mindex)
    End Function
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        Return Nothing
    End Function
    Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New MonitorPoint
    End Sub
End Class

''' <summary>
''' Adds no members of its own beyond the cNetworkCamera base.
''' </summary>
<Serializable()> Public Class NetworkCamera
    Inherits cNetworkCamera

    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' Typed collection of NetworkCamera objects; only the constructor and the typed Item are defined
''' at this level.
''' </summary>
<Serializable()> Public Class NetworkCameras
    Inherits NetworkCameraCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "NetworkCameras"
    End Sub
    ''' <summary>
    ''' As in the other collections, a failed cast or a bad index yields Nothing.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As NetworkCamera
        Get
            Try
                Item = CType(MyBase.Item(index), NetworkCamera)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As NetworkCamera)
            MyBase.Item(index) = Value
        End Set
    End Property

End Class

''' <summary>
''' Adds no members; OfflineAccessLists creates instances of it in NewBaseType.
''' </summary>
<Serializable()> Public Class OfflineAccessList
    Inherits cOfflineAccessList

    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' Same typed-collection pattern for OfflineAccessList elements, with no child collections.
''' </summary>
<Serializable()> Public Class OfflineAccessLists
    Inherits OfflineAccessListCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "OfflineAccessLists"
    End Sub
    Default Public Property Item(ByVal index As Integer) As OfflineAccessList
        Get
            Try
                Item = CType(MyBase.Item(index), OfflineAccessList)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As OfflineAccessList)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As OfflineAccessList
        If mindex = Count Then
            If MoveFirst() = False Then
                Return Nothing
            End If
        End If
        Current = Me.Item(mindex)
    End Function
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        Return Nothing
    End Function
    Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New OfflineAccessList
    End Sub
End Class

''' <summary>
''' Adds no members; OperatorAudits.Search fills instances of it from report rows.
''' </summary>
<Serializable()> Public Class OperatorAudit
    Inherits cOperatorAudit

    Public Sub New()
        MyBase.New()
    End Sub
End Class


''' <summary>
''' Adds no members; OperatorAuditDetails.Search fills instances of it from report rows.
''' </summary>
<Serializable()> Public Class OperatorAuditDetail
    Inherits cOperatorAuditDetail

    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' Typed collection of audit detail rows that can also load itself from a report procedure through
''' Search.
''' </summary>
<Serializable()> Public Class OperatorAuditDetails
    Inherits OperatorAuditDetailCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "OperatorAuditDetails"
    End Sub
    Default Public Property Item(ByVal index As Integer) As OperatorAuditDetail

        Get
            Try
                Item = CType(MyBase.Item(index), OperatorAuditDetail)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As OperatorAuditDetail)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As OperatorAuditDetail
        If mindex = Count Then
            If MoveFirst() = False Then
                Return Nothing
            End If
        End If
        Current = Me.Item(mindex)
    End Function
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        Return Nothing
    End Function
    Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New OperatorAuditDetail
    End Sub
    ''' <summary>
    ''' Runs the report procedure chosen by pObj.ReportType and appends one OperatorAuditDetail per
    ''' returned row; rows already in the collection are kept.
    ''' </summary>
    Public Sub Search(ByVal sessionid As String, ByVal pObj As ReportDefinition)
        Dim db As New DAC
        Dim sqlstmt As String
        Dim strOrder, strSort, strTopX As String
        Dim detail As OperatorAuditDetail

        ' A sort order of exactly 0 gives ascending order; any other value, e.g. 1 or -1, gives
        ' "DESC".
        If pObj.ReportSortOrder = 0 Then
            strSort = "ASC"
        Else
            strSort = "DESC"
        End If
        strOrder = pObj.ReportSortField
        strTopX = pObj.TopX

        ' Only report type 407 is handled; any other type runs no query and adds nothing.
        Select Case pObj.ReportType
            Case 407
                ' Each text argument is wrapped in single quotes with inner quotes doubled, so a
                ' session id such as ab'c is sent as 'ab''c' and stays one argument. strSort needs
                ' no escaping because it can only be ASC or DESC.
                sqlstmt = "usp_GetReportMessage_407 '" & Replace(sessionid, "'", "''") & "', '" & Replace(strOrder, "'", "''") & "', '" & strSort & "', '" & Replace(pObj.Param1, "'", "''") & "'"
                db.execReader((sqlstmt))

                ' Columns are read by position 0 to 5, so the procedure's column order must match
                ' these assignments.
                While db.mdataReader.Read()
                    ' A row that fails to convert, e.g. a DBNull in the date column, is logged and
                    ' skipped, and the loop goes on with the next row.
                    Try
                        detail = New OperatorAuditDetail
                        detail.OperatorAuditDetailID = db.mdataReader.Item(0).ToString
                        detail.OperatorAuditID = db.mdataReader.Item(1).ToString
                        detail.AuditDate = db.mdataReader.GetDateTime(2)
                        detail.PropertyName = db.mdataReader.Item(3).ToString
                        detail.OriginalValue = db.mdataReader.Item(4).ToString
                        detail.NewValue = db.mdataReader.Item(5).ToString
                        Me.Add(detail)
                    Catch ex As Exception
                        GalribexLog.Error("OperatorAuditDetails: " & ex.ToString)
                    End Try
                End While
                ' The reader is closed inside the 407 branch because that is the only branch that
                ' opened it.
                db.mdataReader.Close()
        End Select
    End Sub
End Class

''' <summary>
''' Typed collection of operator audit records, filled by Search from one of seven report
''' procedures.
''' </summary>
<Serializable()> Public Class OperatorAudits
    Inherits OperatorAuditCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "OperatorAudits"
    End Sub
    ''' <summary>
    ''' The getter yields Nothing for a bad index or an element that is not an OperatorAudit.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As OperatorAudit

        Get
            Try
                Item = CType(MyBase.Item(index), OperatorAudit)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As OperatorAudit)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As OperatorAudit
        If mindex = Count Then
            If MoveFirst() = False Then
                Return Nothing
            End If
        End If
        Current = Me.Item(mindex)
    End Function


    ''' <summary>
    ''' Picks one of the procedures for report types 400 to 406, then maps every returned row, by
    ''' column position, into an OperatorAudit appended to this collection.
    ''' </summary>
    Public Sub Search(ByVal sessionid As String, ByVal pObj As ReportDefinition)
        Dim db As New DAC
        Dim sqlstmt As String
        Dim strOrder, strSort, strTopX As String
        Dim detail As OperatorAudit
        ' Ascending only when ReportSortOrder is 0; every other value sorts descending.
        If pObj.ReportSortOrder = 0 Then
            strSort = "ASC"
        Else
            strSort = "DESC"
        End If
        strOrder = pObj.ReportSortField
        strTopX = pObj.TopX

        Select Case pObj.ReportType
            Case 400
                ' Types 400 to 405 all send the same four arguments: session id, sort field,
                ' direction, and Param1 as the fourth.
                sqlstmt = "usp_GetReportMessage_400 '" & Replace(sessionid, "'", "''") & "', '" & Replace(strOrder, "'", "''") & "', '" & strSort & "', '" & Replace(pObj.Param1, "'", "''") & "'"
                db.execReader((sqlstmt))
            Case 401
                sqlstmt = "usp_GetReportMessage_401 '" & Replace(sessionid, "'", "''") & "', '" & Replace(strOrder, "'", "''") & "', '" & strSort & "', '" & Replace(pObj.Param1, "'", "''") & "'"
                db.execReader((sqlstmt))
            Case 402
                sqlstmt = "usp_GetReportMessage_402 '" & Replace(sessionid, "'", "''") & "', '" & Replace(strOrder, "'", "''") & "', '" & strSort & "', '" & Replace(pObj.Param1, "'", "''") & "'"
                db.execReader((sqlstmt))
            Case 403
                sqlstmt = "usp_GetReportMessage_403 '" & Replace(sessionid, "'", "''") & "', '" & Replace(strOrder, "'", "''") & "', '" & strSort & "', '" & Replace(pObj.Param1, "'", "''") & "'"
                db.execReader((sqlstmt))
            Case 404
                sqlstmt = "usp_GetReportMessage_404 '" & Replace(sessionid, "'", "''") & "', '" & Replace(strOrder, "'", "''") & "', '" & strSort & "', '" & Replace(pObj.Param1, "'", "''") & "'"
                db.execReader((sqlstmt))
            Case 405
                sqlstmt = "usp_GetReportMessage_405 '" & Replace(sessionid, "'", "''") & "', '" & Replace(strOrder, "'", "''") & "', '" & strSort & "', '" & Replace(pObj.Param1, "'", "''") & "'"
                db.execReader((sqlstmt))
            Case 406
                ' Type 406 sends the TopX value as the fourth argument in place of Param1.
                sqlstmt = "usp_GetReportMessage_406 '" & Replace(sessionid, "'", "''") & "', '" & Replace(strOrder, "'", "''") & "', '" & strSort & "', '" & Replace(strTopX, "'", "''") & "'"
                db.execReader((sqlstmt))
        End Select


        ' The read loop is shared by every case, so each procedure must return the same 17 columns
        ' in the same order, with int at position 3 and datetime at position 4.
        While db.mdataReader.Read()
            Try
                detail = New OperatorAudit
                detail.OperatorAuditID = db.mdataReader.Item(0).ToString
                detail.UserAccountID = db.mdataReader.Item(1).ToString
                detail.SessionID = db.mdataReader.Item(2).ToString
                ' GetInt32 and GetDateTime are strict: a DBNull or a differently typed column
                ' throws, and the whole row is logged and skipped.
                detail.CommandType = db.mdataReader.GetInt32(3)
                detail.TimeStampServer = db.mdataReader.GetDateTime(4)
                detail.ObjectName = db.mdataReader.Item(5).ToString
                detail.Description = db.mdataReader.Item(6).ToString
                detail.GatewayID = db.mdataReader.Item(7).ToString
                detail.SPMID = db.mdataReader.Item(8).ToString
                detail.ObjectID = db.mdataReader.Item(9).ToString
                ' Item(n).ToString turns a DBNull column into an empty string rather than failing,
                ' so the text fields never reject a row.
                detail.Param1 = db.mdataReader.Item(10).ToString
                detail.Param2 = db.mdataReader.Item(11).ToString
                detail.Param3 = db.mdataReader.Item(12).ToString
                detail.Param4 = db.mdataReader.Item(13).ToString
                detail.Param5 = db.mdataReader.Item(14).ToString
                detail.Param6 = db.mdataReader.Item(15).ToString
                detail.UserName = db.mdataReader.Item(16).ToString

                Me.Add(detail)
            Catch ex As Exception
                GalribexLog.Error("OperatorAudits: " & ex.ToString)
            End Try
        End While
        ' Closing the reader after the loop frees the connection's reader for later queries on the
        ' same DAC.
        db.mdataReader.Close()

    End Sub

    ''' <summary>
    ''' Files a filled audit detail under the audit at the cursor, then hands back a new
    ''' cOperatorAuditDetail (the base type, not the OperatorAuditDetail wrapper) for the next
    ''' child.
    ''' </summary>
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        Select Case childCollectionName
            Case "OperatorAuditDetailCollection"
                Current.OperatorAuditDetailCollection.Add(objChild)
                objChild = New cOperatorAuditDetail
        End Select
        Return Nothing
    End Function
    Overrides Function AddNew() As Integer

    End Function

    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New OperatorAudit
    End Sub
End Class

''' <summary>
''' Same typed-collection pattern for VideoCameraPlugin elements, with no child collections.
''' </summary>
<Serializable()> Public Class VideoCameraPlugins
    Inherits VideoCameraPluginCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "VideoCameraPlugins"
    End Sub
    Default Public Property Item(ByVal index As Integer) As VideoCameraPlugin
        Get
            Try
                Item = CType(MyBase.Item(index), VideoCameraPlugin)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As VideoCameraPlugin)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As VideoCameraPlugin
        If mindex = Count Then
            If MoveFirst() = False Then
                Return Nothing
            End If
        End If
        Current = Me.Item(mindex)
    End Function
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        Return Nothing
    End Function
    Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New VideoCameraPlugin
    End Sub
End Class
''' <summary>
''' Collection of WorkHour report rows, filled by Search from the work-hours procedure, with
''' record-count and batch properties alongside.
''' </summary>
<Serializable()> Public Class WorkHours
    Inherits CollectionBase

    Public CollectionName As String

    ''' <summary>
    ''' Search sets this to Count after loading; the batch fields are only stored and returned by
    ''' their properties in this class.
    ''' </summary>
    Private _TotalRecordCount As Integer
    Private _BatchStart As Integer
    Private _BatchEnd As Integer

    Private _LastBatch As Boolean

    Public Sub New()
        MyBase.New()
        CollectionName = "WorkHours"
    End Sub
    Public Property TotalRecordCount() As Integer
        Get
            Return _TotalRecordCount
        End Get
        Set(ByVal value As Integer)
            _TotalRecordCount = value
        End Set
    End Property
    Public Property BatchStart() As Integer
        Get
            Return _BatchStart
        End Get
        Set(ByVal value As Integer)
            _BatchStart = value
        End Set
    End Property
    Public Property BatchEnd() As Integer
        Get
            Return _BatchEnd
        End Get
        Set(ByVal value As Integer)
            _BatchEnd = value
        End Set
    End Property
    Public Property LastBatch() As Boolean
        Get
            Return _LastBatch
        End Get
        Set(ByVal Value As Boolean)
            _LastBatch = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs the work-hours report for a date range and appends one WorkHour per returned row,
    ''' reading each column on its own so one bad value does not drop the row.
    ''' </summary>
    Public Sub Search(ByVal sessionid As String, ByVal pObj As ReportDefinition)

        Dim db As New DAC
        Dim sqlstmt, db_name As String
        Dim strOrder, strSort, strTopX, strStartDate, strEndDate As String
        Dim detail As WorkHour
        ' The catalog of the DAC connection is the default database name passed to the procedure.
        db_name = db.InitialCatalog
        ' The format gives a compact year-month-day with no separators, a space, then a 24-hour
        ' time, so 2:05 PM is written as 14:05:00.
        strStartDate = Format(pObj.StartTime, "yyyyMMdd HH:mm:ss")
        strEndDate = Format(pObj.EndTime, "yyyyMMdd HH:mm:ss")
        If pObj.ReportSortOrder = 0 Then
            strSort = "ASC"
        Else
            strSort = "DESC"
        End If
        strOrder = pObj.ReportSortField
        strTopX = pObj.TopX

        ' For archived transactions, the procedure is told to read from the archive database named
        ' in the report definition instead.
        If pObj.ArchivedTransactionsOnly = True Then
            db_name = pObj.ArchiveDatabaseName
        End If

        GalribexLog.Debug("Workhours: Running Report Type " & pObj.ReportType & " from " & db_name)

        Select Case pObj.ReportType
            Case 256
                ' Arguments in order: session id, sort field, direction, start, end, Param4,
                ' Param6 and database name. The dates come from Format and need no quote doubling;
                ' the text values have single quotes doubled.
                sqlstmt = "usp_GetReportMessage_256 '" & Replace(sessionid, "'", "''") & "', '" & Replace(strOrder, "'", "''") & "', '" & strSort & "', '" & strStartDate & "', '" & strEndDate & "', '" & Replace(pObj.Param4, "'", "''") & "', '" & Replace(pObj.Param6, "'", "''") & "', '" & Replace(db_name, "'", "''") & "'"
                GalribexLog.Debug("Workhours: query string is : " & sqlstmt)
                db.execReader((sqlstmt))
            ' Any other report type is only logged as a warning, and no query is run.
            Case Else
                GalribexLog.Warn("Workhours: Not a valid WorkHour report")
        End Select

        While db.mdataReader.Read()
            Try
                detail = New WorkHour
                ' Each row gets a new random GUID as its id, since none of the columns read here
                ' supplies one.
                detail.WorkHourID = System.Guid.NewGuid.ToString
                ' Each column has its own Try, so a DBNull or a mismatched type leaves just that
                ' property at its default and the row is still added.
                Try
                    detail.WorkHourDay = db.mdataReader.GetDateTime(0)
                Catch ex As Exception
                    GalribexLog.Error("WorkHours: Could not obtain WorkHourDay" & ex.ToString)
                End Try
                Try
                    detail.FirstSwipeIn = db.mdataReader.GetDateTime(1)
                Catch ex As Exception
                    GalribexLog.Error("WorkHours: Could not obtain FirstSwipeIn" & ex.ToString)
                End Try
                Try
                    detail.LastSwipeOut = db.mdataReader.GetDateTime(2)
                Catch ex As Exception
                    GalribexLog.Error("WorkHours: Could not obtain LastSwipeOut" & ex.ToString)
                End Try
                Try
                    ' GetDecimal needs a decimal column at position 3, and GetInt32 at the next
                    ' position needs an int.
                    detail.WorkHours = db.mdataReader.GetDecimal(3)
                Catch ex As Exception
                    GalribexLog.Error("WorkHours: Could not obtain WorkHours" & ex.ToString)
                End Try
                Try
                    detail.WorkMinute = db.mdataReader.GetInt32(4)
                Catch ex As Exception
                    GalribexLog.Error("WorkHours: Could not obtain WorkMinute" & ex.ToString)
                End Try
                Try
                    ' GetInt64 needs a bigint card number column; a narrower int column throws and
                    ' leaves Cardnumber at its default.
                    detail.Cardnumber = db.mdataReader.GetInt64(5)
                Catch ex As Exception
                    GalribexLog.Error("WorkHours: Could not obtain Cardnumber" & ex.ToString)
                End Try
                Try
                    detail.LastName = db.mdataReader.Item(6).ToString
                Catch ex As Exception
                    GalribexLog.Error("WorkHours: Could not obtain LastName" & ex.ToString)
                End Try
                Try
                    detail.FirstName = db.mdataReader.Item(7).ToString
                Catch ex As Exception
                    GalribexLog.Error("WorkHours: Could not obtain FirstName" & ex.ToString)
                End Try
                Try
                    detail.MiddleName = db.mdataReader.Item(8).ToString
                Catch ex As Exception
                    GalribexLog.Error("WorkHours: Could not obtain MiddleName" & ex.ToString)
                End Try
                Try
                    detail.CardHolderID = db.mdataReader.Item(9).ToString
                Catch ex As Exception
                    GalribexLog.Error("WorkHours: Could not obtain CardHolderID" & ex.ToString)
                End Try

                ' The outer Try only catches failures outside the per-column blocks, such as
                ' creating the WorkHour or adding it.
                Add(detail)
            Catch ex As Exception
                GalribexLog.Error("WorkHours:" & ex.ToString)
            End Try
        End While
        db.mdataReader.Close()
        ' The collection is never cleared here, so the count also includes rows left from earlier
        ' Search calls.
        TotalRecordCount = Me.Count
        GalribexLog.Debug("WorkHours: Record Count for this report was " & TotalRecordCount)
    End Sub
    ''' <summary>
    ''' The getter yields Nothing for a bad index or an element that is not a WorkHour.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As WorkHour
        Get
            Try
                Item = CType(MyBase.Item(index), WorkHour)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As WorkHour)
            MyBase.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other collections, this hook assigns nothing, so obj comes back as passed.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
    End Sub
    Overrides Function AddNew() As Integer

    End Function
    ''' <summary>
    ''' No child collections are recognised; the result is always Nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function
End Class

''' <summary>
''' Adds no members; Panels creates instances of it in NewBaseType.
''' </summary>
<Serializable()> Public Class Panel
    Inherits cPanel

    Public Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' Typed collection of Panel objects whose AddChild routes three kinds of nested hardware children
''' to the panel at the cursor.
''' </summary>
<Serializable()> Public Class Panels
    Inherits PanelCollection

    Public CollectionName As String

    Public Sub New()
        MyBase.New()
        CollectionName = "Panels"
    End Sub
    Default Public Property Item(ByVal index As Integer) As Panel
        Get
            Try
                Item = CType(MyBase.Item(index), Panel)
            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
        Set(ByVal Value As Panel)
            MyBase.Item(index) = Value
        End Set
    End Property
    Public Function Current() As Panel
        If mindex = Count Then
            If MoveFirst() = False Then
                Return Nothing
            End If
        End If
        Current = Me.Item(mindex)
    End Function
    ''' <summary>
    ''' Adds the filled control point, reader or monitor point to the current panel's matching
    ''' collection and hands back a new empty object of that kind through objChild; any other name
    ''' has no effect.
    ''' </summary>
    Public Overrides Function AddChild(childCollectionName As String, ByRef objChild As Object) As Object


        Select Case childCollectionName
            Case "ControlPointCollection"
                ' Current is read for each call, so children go to the panel at the cursor at that
                ' moment, and they throw if the cursor yields Nothing.
                Current.ControlPointCollection.Add(objChild)
                objChild = New ControlPoint
            Case "ReaderCollection"
                Current.ReaderCollection.Add(objChild)
                objChild = New Reader
            Case "MonitorPointCollection"
                Current.MonitorPointCollection.Add(objChild)
                objChild = New MonitorPoint

        End Select
        Return Nothing
    End Function
    Overrides Function AddNew() As Integer

    End Function
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New Panel
    End Sub
End Class
