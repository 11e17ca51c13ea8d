' Typed wrappers over the roll-call and report base classes, plus typed collections that fill
' themselves from the database. Each roll-call collection gives a typed indexer, a Current
' accessor that rewinds when the cursor has run past the end, and a NewBaseType factory that base
' collection code calls to get a blank element. RollCalls.AddChild sorts incoming child objects
' into the four child collections of the current roll call. The two report collections run a
' stored procedure through DAC, walk its reader and map columns by position into new elements.
' Reads that can fail are guarded, so problem rows or fields are skipped rather than stopping the
' report.
#Region " Imports "

Imports ZenreRix

#End Region

<Serializable()> _
Public Class RollCallReader
Inherits cRollCallReader

End Class

''' <summary>
''' Typed collection of RollCallReader elements; the Item, Current, AddChild and NewBaseType members
''' here are repeated almost unchanged in every roll-call collection below.
''' </summary>
<Serializable()> _ 
Public Class RollCallReaders
    Inherits RollCallReaderCollection

#Region " Base Code "

    ''' <summary>
    ''' Holds the collection's class name as text. RollCalls.AddChild switches on names ending in
    ''' "Collection", not on this value.
    ''' </summary>
    Public CollectionName As String = "RollCallReaders"

    Default Public Shadows Property Item(ByVal index As Int32) As RollCallReader
        Get
            ' Any failure, such as an index outside 0..Count-1 or an element of another type,
            ' returns Nothing instead of throwing. The setter below has no such guard.
            Try
                Return DirectCast(List(index), RollCallReader)
            Catch
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As RollCallReader)
            List(index) = Value
        End Set
    End Property

    Public Overloads Function Current() As RollCallReader
        ' mindex equal to Count means the cursor is one past the last element. With 3 elements,
        ' indexes 0 to 2 are valid, so mindex 3 triggers the rewind.
        If mindex = Count Then 'They have called current from an Eof condition.
            If MoveFirst() = False Then 'So we return to the first record.  If not success, return Nothing
                Return Nothing
            End If
        End If

        ' Goes through the guarded Item getter, so an index that is still out of range gives
        ' Nothing rather than an exception.
        Return Me(mindex) 'Return record based upon the index.
    End Function

    ''' <summary>
    ''' Readers have no child collections. The call always returns Nothing and leaves objChild as
    ''' passed.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer
    End Function

''' <summary>
''' Factory for base collection code: the blank element is handed back through the ByRef parameter.
''' </summary>
Public Overrides Sub NewBaseType(ByRef obj As Object)
obj = New RollCallReader
End Sub

#End Region

End Class

<Serializable()> _
Public Class RollCallMuster
Inherits cRollCallMuster

End Class

''' <summary>
''' Same pattern as RollCallReaders, typed for RollCallMuster elements.
''' </summary>
<Serializable()> _
Public Class RollCallMusters
    Inherits RollCallMusterCollection

#Region " Base Code "

    Public CollectionName As String = "RollCallMusters"

    Default Public Shadows Property Item(ByVal index As Int32) As RollCallMuster
        Get
            Try
                ' Returns Nothing for a bad index or a foreign element type.
                Return DirectCast(List(index), RollCallMuster)
            Catch
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As RollCallMuster)
            List(index) = Value
        End Set
    End Property

    Public Overloads Function Current() As RollCallMuster
        ' The cursor is past the end, for example mindex 5 with 5 elements, so a rewind is tried
        ' first.
        If mindex = Count Then 'They have called current from an Eof condition.
            If MoveFirst() = False Then 'So we return to the first record.  If not success, return Nothing
                Return Nothing
            End If
        End If

        Return Me(mindex) 'Return record based upon the index.
    End Function

    ''' <summary>
    ''' Musters have no child collections, so this always returns Nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    ''' <summary>
    ''' Gives base code a blank RollCallMuster through the ByRef argument.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New RollCallMuster
    End Sub

#End Region

End Class

<Serializable()> _
Public Class RollCallCardholderEnter
    Inherits cRollCallCardholderEnter

#Region " Client Code "



#End Region

End Class

''' <summary>
''' Same pattern as RollCallReaders, typed for RollCallCardholderEnter elements.
''' </summary>
<Serializable()> _
Public Class RollCallCardholderEnters
    Inherits RollCallCardholderEnterCollection

#Region " Base Code "

    Public CollectionName As String = "RollCallCardholderEnters"

    Default Public Shadows Property Item(ByVal index As Int32) As RollCallCardholderEnter
        Get
            Try
                ' Returns Nothing for a bad index or a foreign element type.
                Return DirectCast(List(index), RollCallCardholderEnter)
            Catch
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As RollCallCardholderEnter)
            List(index) = Value
        End Set
    End Property

    Public Overloads Function Current() As RollCallCardholderEnter
        ' Same rewind-on-end rule as the other collections.
        If mindex = Count Then 'They have called current from an Eof condition.
            If MoveFirst() = False Then 'So we return to the first record.  If not success, return Nothing
                Return Nothing
            End If
        End If

        Return Me(mindex) 'Return record based upon the index.
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    ''' <summary>
    ''' Gives base code a blank RollCallCardholderEnter.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New RollCallCardholderEnter
    End Sub

#End Region

End Class

<Serializable()> _
Public Class RollCallCardholderLeave
    Inherits cRollCallCardholderLeave

#Region " Client Code "

#End Region

End Class

''' <summary>
''' Same pattern as RollCallReaders, typed for RollCallCardholderLeave elements.
''' </summary>
<Serializable()> _
Public Class RollCallCardholderLeaves
    Inherits RollCallCardholderLeaveCollection

#Region " Base Code "

    Public CollectionName As String = "RollCallCardholderLeaves"

    Default Public Shadows Property Item(ByVal index As Int32) As RollCallCardholderLeave
        Get
            Try
                ' Returns Nothing for a bad index or a foreign element type.
                Return DirectCast(List(index), RollCallCardholderLeave)
            Catch
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As RollCallCardholderLeave)
            List(index) = Value
        End Set
    End Property

    Public Overloads Function Current() As RollCallCardholderLeave
        ' Same rewind-on-end rule as the other collections.
        If mindex = Count Then 'They have called current from an Eof condition.
            If MoveFirst() = False Then 'So we return to the first record.  If not success, return Nothing
                Return Nothing
            End If
        End If

        Return Me(mindex) 'Return record based upon the index.
    End Function

    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    ''' <summary>
    ''' Gives base code a blank RollCallCardholderLeave.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)
        obj = New RollCallCardholderLeave
    End Sub

#End Region

End Class

<Serializable()> _
Public Class RollCall
Inherits cRollCall

#Region " Client Code "

#End Region

End Class

''' <summary>
''' Typed collection of RollCall elements; the only roll-call collection here whose AddChild stores
''' children.
''' </summary>
<Serializable()> _
Public Class RollCalls
    Inherits RollCallCollection

#Region " Base Code "
    
Public CollectionName As String = "RollCalls"

Default Public Shadows Property Item(ByVal index As Int32) As RollCall
        Get
            Try
	Return DirectCast(List(index), RollCall)
            Catch
                Return Nothing
            End Try
        End Get
Set(ByVal Value As RollCall)
            List(index) = Value
        End Set
    End Property

Public Overloads Function Current() As RollCall
        ' Current also drives AddChild below, so this rewind decides which roll call receives the
        ' children.
        If mindex = Count Then 'They have called current from an Eof condition.
            If MoveFirst() = False Then 'So we return to the first record.  If not success, return Nothing
                Return Nothing
            End If
        End If

        Return Me(mindex) 'Return record based upon the index.
    End Function

    ''' <summary>
    ''' Attaches a child object to the matching child collection of the roll call under the cursor.
    ''' Loaders call this once per child row while Current points at the parent.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object

        ' A name that matches no case adds nothing and leaves objChild unchanged. Because the
        ' function has no Return, it yields Nothing in every case.
        Select Case childCollectionName
            Case "RollCallReaderCollection"
                ' Current is read again for each call. If it yields Nothing, after a failed
                ' rewind, this line throws a NullReferenceException.
                Current.RollCallReaderCollection.Add(objChild)
                ' Replacing the caller's ByRef reference after Add means the next child the caller
                ' fills is a new object, not the one already stored.
                objChild = New RollCallReader()
Case "RollCallMusterCollection"
	Current.RollCallMusterCollection.Add(objChild)
                objChild = New RollCallMuster()
            Case "RollCallCardholderEnterCollection"
                Current.RollCallCardholderEnterCollection.Add(objChild)
                objChild = New RollCallCardholderEnter()
            Case "RollCallCardholderLeaveCollection"
                Current.RollCallCardholderLeaveCollection.Add(objChild)
                objChild = New RollCallCardholderLeave()
End Select
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

Public Overrides Sub NewBaseType(ByRef obj As Object)
obj = New RollCall
End Sub

#End Region

End Class

<Serializable()> _
Public Class ReportMessageTrace
    Inherits cReportMessageTrace
End Class

<Serializable()> _
Public Class ReportMessageTraces
    Inherits CollectionBase
    ''' <summary>
    ''' Name text only; AddChild is a no-op here, so no child routing uses it.
    ''' </summary>
    Public CollectionName As String = "ReportMessageTraces"

    Default Public Property Item(ByVal index As Int32) As ReportMessageTrace
        Get
            Try
                Return DirectCast(List(index), ReportMessageTrace)
            Catch
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As ReportMessageTrace)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Doubles each single quote so a value stays inside its quoted literal. For example, O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Fills the collection from the message-trace procedure picked by ReportType, passing the
    ''' session id, sort field, sort order, TopX and one report parameter. It adds one
    ''' ReportMessageTrace per row it can read.
    ''' </summary>
    Public Sub Search(ByVal sessionid As String, ByVal pObj As ReportDefinition)

        Dim pDac As New DAC
        Dim Obj As ReportMessageTrace
        Dim sortField As String
        Dim sortorder As String
        Dim TopX As String


        ' 0 means ascending; any other value, such as 1 or -1, means descending.
        If (pObj.ReportSortOrder = 0) Then
            sortorder = "ASC"
        Else
            sortorder = "DESC"
        End If
        sortField = pObj.ReportSortField
        TopX = pObj.TopX



        ' Maps report types to parameters: 248 uses Param2, 249 uses Param3, 250 uses Param4, 251
        ' uses Param5, 252 uses Param6, and 253 and 254 also use Param5. Every call has the same
        ' five quoted arguments in the same order.
        Select Case pObj.ReportType

            Case 248
                ' sortorder bypasses SqlText because it can only be ASC or DESC.
                pDac.execReader("usp_GetReportMessage_248 '" & SqlText(sessionid) & "', '" & SqlText(sortField) & "', '" & sortorder & "', '" & SqlText(TopX) & "', '" & SqlText(pObj.Param2) & "'")
            Case 249
                pDac.execReader("usp_GetReportMessage_249 '" & SqlText(sessionid) & "', '" & SqlText(sortField) & "', '" & sortorder & "', '" & SqlText(TopX) & "', '" & SqlText(pObj.Param3) & "'")
            Case 250
                pDac.execReader("usp_GetReportMessage_250 '" & SqlText(sessionid) & "', '" & SqlText(sortField) & "', '" & sortorder & "', '" & SqlText(TopX) & "', '" & SqlText(pObj.Param4) & "'")
            Case 251
                pDac.execReader("usp_GetReportMessage_251 '" & SqlText(sessionid) & "', '" & SqlText(sortField) & "', '" & sortorder & "', '" & SqlText(TopX) & "', '" & SqlText(pObj.Param5) & "'")
            Case 252
                pDac.execReader("usp_GetReportMessage_252 '" & SqlText(sessionid) & "', '" & SqlText(sortField) & "', '" & sortorder & "', '" & SqlText(TopX) & "', '" & SqlText(pObj.Param6) & "'")
Case 253
	pDac.execReader("usp_GetReportMessage_253 '" & SqlText(sessionid) & "', '" & SqlText(sortField) & "', '" & sortorder & "', '" & SqlText(TopX) & "', '" & SqlText(pObj.Param5) & "'")
Case 254
	pDac.execReader("usp_GetReportMessage_254 '" & SqlText(sessionid) & "', '" & SqlText(sortField) & "', '" & sortorder & "', '" & SqlText(TopX) & "', '" & SqlText(pObj.Param5) & "'")
        End Select

        ' One pass per result row. Rows are added in the order the procedure returns them.
        While pDac.mdataReader.Read
            ' The outer Try makes a failed read in columns 0 to 16 drop the whole row silently.
            ' Causes include a DBNull in GetInt64 or GetDateTime, or a type mismatch. In that case
            ' Add below is never reached.
            Try
                Obj = New ReportMessageTrace
                With Obj

                    ' The columns are read strictly by position, so the procedure's column order
                    ' must match these indexes.
                    .CardNumber = pDac.mdataReader.GetInt64(0)
                    .Description = pDac.mdataReader.Item(1).ToString
                    .Detail = pDac.mdataReader.Item(2).ToString
                    .GatewayDescription = pDac.mdataReader.Item(3).ToString
                    .MessageDescription = pDac.mdataReader.Item(4).ToString
                    .SerialNumber = pDac.mdataReader.GetInt32(5)
                    .SPMDescription = pDac.mdataReader.Item(6).ToString
                    .TimeStamp_GMT = pDac.mdataReader.GetDateTime(7)
                    .TimeStamp_SPM = pDac.mdataReader.GetDateTime(8)
                    .TimeStamp_Server = pDac.mdataReader.GetDateTime(9)
                    .MessageID = pDac.mdataReader.Item(10).ToString
                    .GatewayID = pDac.mdataReader.Item(11).ToString
                    .SPMID = pDac.mdataReader.Item(12).ToString
                    .AccessGroupID = pDac.mdataReader.Item(13).ToString
                    .CardholderID = pDac.mdataReader.Item(14).ToString
                    .ObjectID = pDac.mdataReader.Item(15).ToString
                    .MessageType = pDac.mdataReader.GetInt32(16)
                    ' Columns 17 onward each have their own Try. Procedures that return fewer
                    ' columns, where Item throws an index error, or null values still produce a
                    ' row, and the property keeps its default.
                    Try
                        .VideoCameraID = pDac.mdataReader.Item(17).ToString
                    Catch ex As Exception

                    End Try
                    Try
                        .VideoCompositeID = pDac.mdataReader.Item(18).ToString
                    Catch ex As Exception

                    End Try
                    Try
                        .FirstName = pDac.mdataReader.Item(19).ToString
                    Catch ex As Exception

                    End Try
                    Try
                        .MiddleName = pDac.mdataReader.Item(20).ToString
                    Catch ex As Exception

                    End Try
                    Try
                        .LastName = pDac.mdataReader.Item(21).ToString
                    Catch ex As Exception

                    End Try

                    Try
                        ' Priority is read as a 32-bit integer. A DBNull here leaves Priority at
                        ' its default.
                        .Priority = pDac.mdataReader.GetInt32(22)
                    Catch ex As Exception

                    End Try
                    Try
                        .DeviceTypeID = pDac.mdataReader.Item(23).ToString()
                    Catch ex As Exception
                    End Try

                    Try
                        ' When column 24 can be read, its text replaces the MessageID already
                        ' taken from column 10.
                        .MessageID = pDac.mdataReader.Item(24).ToString()
                    Catch ex As Exception
                    End Try

                    Try
                        .CardStatusID = pDac.mdataReader.Item(25).ToString()
                    Catch
                    End Try
                    Try
                        .CardStatusDescription = pDac.mdataReader.Item(26).ToString()
                    Catch
                    End Try
                    Try
                        .Imprint = pDac.mdataReader.Item(27).ToString()
                    Catch

                    End Try
                    Try
                        ' FacilityCode is read as 64-bit, like CardNumber in column 0.
                        .FacilityCode = pDac.mdataReader.GetInt64(28)
                    Catch

                    End Try

                    ' Reached only when every unguarded read for this row succeeded.
                    Me.Add(Obj)
                End With
            Catch ex As Exception

            End Try

        End While
        ' Released once, after the reader is exhausted.
        pDac.Dispose()

    End Sub

    ''' <summary>
    ''' This report collection takes no children, so AddChild always returns Nothing.
    ''' </summary>
    Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
        Return Nothing
    End Function

    Public Overrides Function AddNew() As Integer

    End Function

    ''' <summary>
    ''' Leaves obj as passed; no blank element is created here.
    ''' </summary>
    Public Overrides Sub NewBaseType(ByRef obj As Object)

    End Sub

End Class

<Serializable()> _
Public Class ReportReaderAccess
Inherits cReportReaderAccess

End Class

<Serializable()> _
Public Class ReportReaderAccesss
Inherits CollectionBase

''' <summary>
''' Name text only; nothing in this class reads it.
''' </summary>
Public CollectionName As String = "ReportReaderAccesss"

Default Public Property Item(ByVal index As Int32) As ReportReaderAccess
Get
Try
	Return DirectCast(List(index), ReportReaderAccess)
Catch
	Return Nothing
End Try
End Get
Set(ByVal Value As ReportReaderAccess)
List(index) = Value
End Set
End Property

''' <summary>
''' Same quote doubling as ReportMessageTraces.SqlText.
''' </summary>
Private Shared Function SqlText(ByVal value As String) As String
Return Replace(value, "'", "''")
End Function

''' <summary>
''' Builds the reader-access report in two passes over two procedures with the same column layout.
''' The detail procedure runs first and the master procedure second, and both append to this
''' collection. The result lists detail rows first, then master rows.
''' </summary>
Public Sub Search(ByVal sessionid As String, ByVal pObj As ReportDefinition)
Dim pDac As New DAC
Dim pDac2 As New DAC
Dim Obj As ReportReaderAccess
Dim sortField As String
Dim sortorder As String

If (pObj.ReportSortOrder = 0) Then
sortorder = "ASC"
Else
sortorder = "DESC"
End If
sortField = pObj.ReportSortField

' 900 fetches every row for the session; 901 narrows the rows by the key in Param4.
Select Case pObj.ReportType
Case 900 'Reader Access
	pDac.execReader("usp_ReaderAccessReport_GetAll '" & SqlText(sessionid) & "'")
Case 901 'Reader Access
	pDac.execReader("usp_ReaderAccessReport_GetByKey '" & SqlText(sessionid) & "', '" & SqlText(pObj.Param4) & "'")
End Select

' First pass: detail rows.
While pDac.mdataReader.Read
Try
	Obj = New ReportReaderAccess
	With Obj
		' Columns 0 to 12 have no guards of their own. A failure in any of them sends control to
		' the outer Catch, and the row is dropped.
		.GatewayDescription = pDac.mdataReader.Item(0).ToString
		.SPMDescription = pDac.mdataReader.Item(1).ToString
		.PanelDescription = pDac.mdataReader.Item(2).ToString
		.AccessGroupDescription = pDac.mdataReader.Item(3).ToString
		.AccessLevelDescription = pDac.mdataReader.Item(4).ToString
		.ReaderDescription = pDac.mdataReader.Item(5).ToString
		.First_Name = pDac.mdataReader.Item(6).ToString
		.Middle_Name = pDac.mdataReader.Item(7).ToString
		.Last_Name = pDac.mdataReader.Item(8).ToString
		.CardNumber = pDac.mdataReader.GetInt64(9)
		.ScheduleDescription = pDac.mdataReader.Item(10).ToString
		.ReaderID = pDac.mdataReader.Item(11).ToString
		.CardStatusDescription = pDac.mdataReader.Item(12).ToString
		' Time_Start, Time_End, the seven day masks and ScheduleMode are each guarded against
		' DBNull. A null keeps the default, 0 or False, and the row is still kept.
		Try
			.Time_Start = pDac.mdataReader.GetInt32(13)
		Catch	   'dbnull
		End Try
		Try
			.Time_End = pDac.mdataReader.GetInt32(14)
		Catch   'dbnull
		End Try
		Try
			.Mask_Sunday = pDac.mdataReader.GetBoolean(15)
		Catch   'dbnull
		End Try
		Try
			.Mask_Monday = pDac.mdataReader.GetBoolean(16)
		Catch   'dbnull
		End Try
		Try
			.Mask_Tuesday = pDac.mdataReader.GetBoolean(17)
		Catch   'dbnull
		End Try
		Try
			.Mask_Wednesday = pDac.mdataReader.GetBoolean(18)
		Catch   'dbnull
		End Try
		Try
			.Mask_Thursday = pDac.mdataReader.GetBoolean(19)
		Catch   'dbnull
		End Try
		Try
			.Mask_Friday = pDac.mdataReader.GetBoolean(20)
		Catch   'dbnull
		End Try
		Try
			.Mask_Saturday = pDac.mdataReader.GetBoolean(21)
		Catch   'dbnull
		End Try
		Try
			.ScheduleMode = pDac.mdataReader.GetInt32(22)
		Catch   'dbnull
		End Try
		Try
			.Imprint = pDac.mdataReader.Item(23).ToString
		Catch
		End Try

		' Rows that threw before this point never reach the check, so they are not added.
		If (Not (Obj.ScheduleDescription Is Nothing)) Then
			Add(Obj)
		End If
	End With
Catch

End Try
End While
' The first DAC is disposed before the second query runs, so only one reader is open at a time.
pDac.Dispose()

' Second pass: the same two report types call the Master versions of the procedures.
Select Case pObj.ReportType
Case 900 'Reader Access
	pDac2.execReader("usp_ReaderAccessReportMaster_GetAll '" & SqlText(sessionid) & "'")
Case 901 'Reader Access
	pDac2.execReader("usp_ReaderAccessReportMaster_GetByKey '" & SqlText(sessionid) & "', '" & SqlText(pObj.Param4) & "'")
End Select

' The column mapping here repeats the first pass exactly. A change to either procedure's column
' order must be made in both loops.
While pDac2.mdataReader.Read
Try
	Obj = New ReportReaderAccess
	With Obj
		.GatewayDescription = pDac2.mdataReader.Item(0).ToString
		.SPMDescription = pDac2.mdataReader.Item(1).ToString
		.PanelDescription = pDac2.mdataReader.Item(2).ToString
		.AccessGroupDescription = pDac2.mdataReader.Item(3).ToString
		.AccessLevelDescription = pDac2.mdataReader.Item(4).ToString
		.ReaderDescription = pDac2.mdataReader.Item(5).ToString
		.First_Name = pDac2.mdataReader.Item(6).ToString
		.Middle_Name = pDac2.mdataReader.Item(7).ToString
		.Last_Name = pDac2.mdataReader.Item(8).ToString
		.CardNumber = pDac2.mdataReader.GetInt64(9)
		.ScheduleDescription = pDac2.mdataReader.Item(10).ToString
		.ReaderID = pDac2.mdataReader.Item(11).ToString
		.CardStatusDescription = pDac2.mdataReader.Item(12).ToString
		Try
			.Time_Start = pDac2.mdataReader.GetInt32(13)
		Catch	   'dbnull
		End Try
		Try
			.Time_End = pDac2.mdataReader.GetInt32(14)
		Catch   'dbnull
		End Try
		Try
			.Mask_Sunday = pDac2.mdataReader.GetBoolean(15)
		Catch   'dbnull
		End Try
		Try
			.Mask_Monday = pDac2.mdataReader.GetBoolean(16)
		Catch   'dbnull
		End Try
		Try
			.Mask_Tuesday = pDac2.mdataReader.GetBoolean(17)
		Catch   'dbnull
		End Try
		Try
			.Mask_Wednesday = pDac2.mdataReader.GetBoolean(18)
		Catch   'dbnull
		End Try
		Try
			.Mask_Thursday = pDac2.mdataReader.GetBoolean(19)
		Catch   'dbnull
		End Try
		Try
			.Mask_Friday = pDac2.mdataReader.GetBoolean(20)
		Catch   'dbnull
		End Try
		Try
			.Mask_Saturday = pDac2.mdataReader.GetBoolean(21)
		Catch   'dbnull
		End Try
		Try
			.ScheduleMode = pDac2.mdataReader.GetInt32(22)
		Catch   'dbnull
		End Try
		Try
			.Imprint = pDac2.mdataReader.Item(23).ToString
		Catch
		End Try
		' Master rows pass the same gate as detail rows before being appended.
		If (Not (Obj.ScheduleDescription Is Nothing)) Then
			Add(Obj)
		End If
	End With
Catch

End Try
End While
' Releases the second DAC once its reader is exhausted.
pDac2.Dispose()
End Sub

''' <summary>
''' This report collection takes no children, so AddChild always returns Nothing.
''' </summary>
Public Overrides Function AddChild(ByVal childCollectionName As String, ByRef objChild As Object) As Object
Return Nothing
End Function

Public Overrides Function AddNew() As Integer

End Function

Public Overrides Sub NewBaseType(ByRef obj As Object)

End Sub
End Class
