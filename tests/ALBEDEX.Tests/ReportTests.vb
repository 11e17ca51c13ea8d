Imports ALBEDEX
Imports Xunit

''' <summary>The work-hour, operator-audit and reader-access reports on the stand-in database's sample rows.</summary>
Public Class ReportTests

    Public Sub New()
        ' Runs per test through xUnit's per-instance construction, but StandInDb only configures
        ' the database once per run.
        StandInDb.Use()
    End Sub

    <Fact>
    Public Sub WorkHoursSpanEachHoldersFirstAndLastSwipeOfTheDayAtTheReader()
        ' Report type 256 over one whole day at reader rdr1, sorted by LastName ascending (order
        ' 0).
        Dim definition As New ReportDefinition With {.ReportType = 256, .StartTime = New Date(2025, 5, 12), .EndTime = New Date(2025, 5, 12, 23, 59, 59),
            .Param4 = "7", .Param6 = "rdr1", .ReportSortField = "LastName", .ReportSortOrder = 0}
        Dim hours As New WorkHours
        hours.Search("s", definition)
        Assert.Equal(New String() {"ch1", "ch2"}, hours.Cast(Of WorkHour).Select(Function(h) h.CardHolderID).ToArray())
        Assert.Equal(New Date(2025, 5, 12, 8, 2, 0), hours(0).FirstSwipeIn)
        Assert.Equal(New Date(2025, 5, 12, 16, 47, 0), hours(0).LastSwipeOut)
        ' 08:02 to 16:47 is 525 minutes, and 525 / 60 = 8.75 hours.
        Assert.Equal(8.75D, hours(0).WorkHours)
        Assert.Equal(525, hours(0).WorkMinute)
        Assert.Equal(12345L, hours(0).Cardnumber)
        Assert.Equal(New Date(2025, 5, 12, 9, 0, 0), hours(1).FirstSwipeIn)
        ' 495 minutes from a 09:00 first swipe puts the last swipe at 17:15, or 8.25 hours.
        Assert.Equal(495, hours(1).WorkMinute)
    End Sub

    <Fact>
    Public Sub OperatorAuditsGiveTheLatestAuditsAndAnAuditsDetails()
        Dim latest As New OperatorAudits
        ' TopX 2 with a descending sort (order 1) on TimeStampServer keeps the two latest audits,
        ' oa3 then oa2, and drops oa1.
        latest.Search("s", New ReportDefinition With {.ReportType = 406, .TopX = 2, .ReportSortField = "TimeStampServer", .ReportSortOrder = 1})
        Assert.Equal(New String() {"oa3", "oa2"}, latest.Cast(Of OperatorAudit).Select(Function(a) a.OperatorAuditID).ToArray())
        Assert.Equal("clerk", latest(0).UserName)
        Assert.Equal(New Date(2025, 4, 3, 11, 0, 0), latest(0).TimeStampServer)

        Dim details As New OperatorAuditDetails
        details.Search("s", New ReportDefinition With {.ReportType = 407, .Param1 = "oa1", .ReportSortField = "PropertyName"})
        ' Details of audit oa1 sorted by PropertyName, so Last_Name precedes PIN; each entry is
        ' rendered as name:original:new.
        Assert.Equal(New String() {"Last_Name:Byron:Lovelace", "PIN:1111:1234"}, details.Cast(Of OperatorAuditDetail).Select(Function(d) d.PropertyName & ":" & d.OriginalValue & ":" & d.NewValue).ToArray())
    End Sub

    <Fact>
    Public Sub ReaderAccessListsTheCardsTheAccessLevelsGrantAtTheReader()
        Dim access As New ReportReaderAccesss
        access.Search("s", New ReportDefinition With {.ReportType = 901, .Param4 = "rdr1"})
        Dim ada As ReportReaderAccess = access.Cast(Of ReportReaderAccess).Single(Function(a) a.CardNumber = 12345)
        ' A single row carries the whole chain from gateway through SPM, panel, access level and
        ' reader, along with the holder's surname, schedule, card status and imprint.
        Assert.Equal("Main Gateway|Lobby Controller|Lobby Reader Panel|Front Doors|Lobby Door|Lovelace|Business Hours|Active|IMP1",
            String.Join("|", ada.GatewayDescription, ada.SPMDescription, ada.PanelDescription, ada.AccessLevelDescription, ada.ReaderDescription, ada.Last_Name, ada.ScheduleDescription, ada.CardStatusDescription, ada.Imprint))
        Assert.Equal(480, ada.Time_Start)
        Assert.Equal(1080, ada.Time_End)
        Assert.True(ada.Mask_Monday)
        Assert.False(ada.Mask_Sunday)
        ' A second card is also granted at rdr1.
        Assert.Contains(access.Cast(Of ReportReaderAccess), Function(a) a.CardNumber = 22222)
        Dim elsewhere As New ReportReaderAccesss
        elsewhere.Search("s", New ReportDefinition With {.ReportType = 901, .Param4 = "rdr-lab"})
        ' A reader ID with no granted access is expected to give an empty collection rather than
        ' an error.
        Assert.Equal(0, elsewhere.Count)
    End Sub

End Class
