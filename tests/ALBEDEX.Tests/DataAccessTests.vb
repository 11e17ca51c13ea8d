Imports System.Reflection
Imports ALBEDEX
Imports Xunit

Public Class DataAccessTests

    ''' <summary>
    ''' xUnit builds a new instance of this class for every test, so StandInDb.Use() runs before
    ''' each one.
    ''' </summary>
    Public Sub New()
        StandInDb.Use()
    End Sub

    <Fact>
    Public Sub CompanyLoadsWithItsDepartments()
        Dim company As New cCompany
        Assert.True(company.GetByKeyWithChildren("c1"))
        Assert.Equal("Acme Security", company.Description)
        Assert.Equal(New String() {"d1", "d2"}, company.DepartmentCollection.Cast(Of cDepartment).Select(Function(d) d.DepartmentID).ToArray())
        ' A freshly loaded object reports no pending change, so loading itself must not go through
        ' anything that marks it dirty.
        Assert.False(company.IsDirty)
    End Sub

    <Fact>
    Public Sub CardHolderLoadsWithCredentialsAndAccessGroups()
        Dim holder As New cCardHolder
        Assert.True(holder.GetByKeyWithChildren("ch1"))
        Assert.Equal("Lovelace", holder.Last_Name)
        ' Cardnumber is compared as a Long (12345L), so the literal's type has to match for
        ' Assert.Equal to pass.
        Assert.Equal(12345L, holder.CredentialCollection(0).Cardnumber)
        Assert.Equal("ag1", holder.CardHolderAccessGroupCollection(0).AccessGroupID)
        Assert.Equal(1, holder.CardholderElevatorCollection.Count)
    End Sub

    <Fact>
    Public Sub AKeyThatIsNotThereGivesFalse()
        ' Both load paths answer a missing key with False rather than an exception.
        Assert.False(New cCompany().GetByKey("missing"))
        Dim company As New cCompany
        Assert.False(company.GetByKeyWithChildren("missing"))
    End Sub

    <Fact>
    Public Sub InsertUpdateSaveAndDeleteReachTheDatabase()
        ' The apostrophe in the name checks that a quote survives the trip into the database and
        ' back unchanged.
        Dim company As New cCompany With {.Description = "O'Brien Locks"}
        company.NewPrimaryKey()
        Assert.True(company.Insert())
        Dim loaded As New cCompany
        Assert.True(loaded.GetByKey(company.CompanyID))
        Assert.Equal("O'Brien Locks", loaded.Description)

        loaded.Description = "O'Brien Locks Ltd"
        Assert.True(loaded.Update())
        Assert.True(loaded.Save())
        Dim again As New cCompany
        Assert.True(again.GetByKey(company.CompanyID))
        Assert.Equal("O'Brien Locks Ltd", again.Description)

        ' A second Insert with a key that already exists returns False instead of throwing.
        Assert.False(New cCompany With {.CompanyID = company.CompanyID, .Description = "dup"}.Insert())
        Assert.True(again.Delete())
        Assert.False(New cCompany().GetByKey(company.CompanyID))
    End Sub

    Private Shared Function SessionOf(ByVal userName As String, ByVal password As String) As String
        Dim user As New UserAccount
        Assert.True(user.Authenticate(userName, password, "127.0.0.1", "", ""))
        Return user.SessionID
    End Function

    <Fact>
    Public Sub SelectBySessionFillsTheGroupsAndTheirLevels()
        Dim groups As New AccessGroups
        groups.SelectBySession(SessionOf("admin", "secret"))
        Assert.Equal(2, groups.Count)
        ' FindByKey moves Current to the matching group, so each Current() call reads the group
        ' found just before it: ag1 with two levels, ag2 with one.
        Assert.True(groups.FindByKey("ag1", False))
        Assert.Equal(2, groups.Current().AccessGroupAccessLevelCollection.Count)
        Assert.True(groups.FindByKey("ag2", False))
        Assert.Equal(1, groups.Current().AccessGroupAccessLevelCollection.Count)
    End Sub

    <Fact>
    Public Sub CardHolderSavesUpdatesAndLoadsBackWithItsChildren()
        Dim holder As New cCardHolder With {.First_Name = "Grace", .Last_Name = "Hopper", .AccessGroupID = "ag1", .PIN = "7777"}
        ' No key is set before this Save. The two children below take holder.CardHolderID after
        ' it, so the Save is what gives the holder its ID.
        Assert.True(holder.Save())
        Assert.True(New cCredential With {.CredentialID = "cr-gh", .CardHolderID = holder.CardHolderID, .Cardnumber = 55555, .AccessGroupID = "ag1"}.Save())
        Assert.True(New cCardHolderAccessGroup With {.CardHolderAccessGroupID = "cag-gh", .CardHolderID = holder.CardHolderID, .AccessGroupID = "ag1"}.Save())

        holder.Last_Name = "Hopper-Murray"
        ' The second Save, on a holder already stored, changes the row in place. The reload then
        ' shows the new last name with the PIN kept.
        Assert.True(holder.Save())
        Dim loaded As New cCardHolder
        Assert.True(loaded.GetByKeyWithChildren(holder.CardHolderID))
        Assert.Equal("Hopper-Murray", loaded.Last_Name)
        Assert.Equal("7777", loaded.PIN)
        Assert.Equal(55555L, loaded.CredentialCollection(0).Cardnumber)
        Assert.Equal("ag1", loaded.CardHolderAccessGroupCollection(0).AccessGroupID)
    End Sub

    <Fact>
    Public Sub DownloadListsHoldTheRightHoldersWithCredentialsAndLevels()
        Dim all As New CardHolderDownloads
        all.SelectAll()
        Assert.True(all.FindByKey("ch1", False))
        Assert.Equal(12345L, CType(all.Current().CredentialCollection(0), CredentialDownload).Cardnumber)
        Assert.Equal(2, all.Current().AccessLevelCollection.Count)
        Dim byRights As New CardHolderDownloads
        ' With True the list still finds ch2, whose first access level is al1. SelectAll() without
        ' the argument gives ch1 two levels.
        byRights.SelectAll(True)
        Assert.True(byRights.FindByKey("ch2", False))
        Assert.Equal("al1", CType(byRights.Current().AccessLevelCollection(0), AccessLevelDownload).AccessLevelID)

        Dim lobby As New CardHolderDownloads
        lobby.SelectByAccessGroupID("ag2")
        Assert.Equal(New String() {"ch2"}, lobby.Cast(Of CardHolderDownload).Select(Function(d) d.CardHolderID).ToArray())
        Assert.Equal(22222L, CType(lobby(0).CredentialCollection(0), CredentialDownload).Cardnumber)

        Dim one As New CardHolderDownload
        one.GetByCardholderID("ch1")
        Assert.Equal("ch1", one.CardHolderID)
        Assert.Equal(1, one.CredentialCollection.Count)
        ' The level numbers are sorted before comparing because the test does not rely on the
        ' order the load returns.
        Assert.Equal(New Integer() {1, 2}, one.AccessLevelCollection.Cast(Of AccessLevelDownload).Select(Function(l) l.LevelNumber).OrderBy(Function(n) n).ToArray())
    End Sub

    <Fact>
    Public Sub GatewayLogsInByKeyAndLoadsItsTree()
        Assert.True(New Gateway().Authenticate("gw1", ""))
        Assert.False(New Gateway().Authenticate("gw-unknown", ""))

        Dim gateway As New Gateway
        gateway.GetTreeByKey("gw1", SessionOf("admin", "secret"))
        ' Loading the same tree twice into one object still gives two SPMs, so a repeat load
        ' replaces the children rather than adding to them.
        gateway.GetTreeByKey("gw1", SessionOf("admin", "secret"))
        Assert.Equal(2, gateway.SPMCollection.Count)
        Assert.Equal(2, gateway.SPMCollection.Cast(Of cSPM).Single(Function(s) s.SPMID = "spm1").PanelCollection.Count)
        Dim withChildren As New cGateway
        Assert.True(withChildren.GetByKeyWithChildren("gw1"))
        ' cGateway with children brings its two SPMs but no channels.
        Assert.Equal(0, withChildren.ChannelCollection.Count)
        Assert.Equal(2, withChildren.SPMCollection.Count)
        Dim forGateway As New Gateway
        forGateway.GetTreeByKeyForGateway("gw1")
        Dim lobby As cSPM = forGateway.SPMCollection.Cast(Of cSPM).Single(Function(s) s.SPMID = "spm1")
        Assert.Equal(New String() {"p1", "p2"}, lobby.PanelCollection.Cast(Of cPanel).Select(Function(p) p.PanelID).OrderBy(Function(p) p).ToArray())
    End Sub

    <Fact>
    Public Sub PasswordChangeBySessionTakesEffect()
        Dim session As String = SessionOf("clerk", "counter")
        Assert.True(New UserAccount().UpdatePassword(session, "till", ""))
        Assert.False(New UserAccount().Authenticate("clerk", "counter", "127.0.0.1", "", ""))
        ' After the change the old password is refused and the new one accepted, so the session
        ' alone was enough to identify the account.
        Assert.True(New UserAccount().Authenticate("clerk", "till", "127.0.0.1", "", ""))
    End Sub

    <Fact>
    Public Sub CountsAndNextFreeCodesComeFromTheHolders()
        Dim everyone As New CardHolderInfos
        everyone.Search("s")
        Dim info As New CardholderInfo
        info.GetCardholderCount("s")
        ' The count from GetCardholderCount must match the number of rows Search returns for the
        ' same first argument.
        Assert.Equal(CLng(everyone.Count), info.CardholderCount)

        Dim holder As New CardHolder With {.PinLenth = 4}
        holder.GetUniquePin()
        ' With a length of 4, GetUniquePin gives "0000".
        Assert.Equal("0000", holder.PIN)
        holder.GetMaxEntraGuardCodes()
        Assert.Equal("EG2", holder.EntraGuardID)
        Dim all As New CardHolderDownloads
        all.SelectAll()
        Dim highest As Long = all.Cast(Of CardHolderDownload).SelectMany(Function(h) h.CredentialCollection.Cast(Of CredentialDownload)).Max(Function(c) c.Cardnumber)
        Dim credential As New Credential
        credential.GetNextSequentialCardnumber()
        ' The next sequential number is the highest card number among all downloaded credentials
        ' plus one; a highest of 22222 would give 22223.
        Assert.Equal(highest + 1, credential.Cardnumber)
    End Sub

    <Fact>
    Public Sub GrantsAndChangesAreFoundByLastReaderAndLastModified()
        ' Starts one second back so that a timestamp written in the same second as this line still
        ' counts as at or after it.
        Dim before As Date = Now.AddSeconds(-1)
        Call New CardholderInfo().SetLastReaderUsedIn("ch2", "rdr-lab")
        Dim atLab As New CardHolderInfos
        atLab.GetByLastReaderUsed("rdr-lab")
        Assert.Equal("Turing", atLab(0).LastName)
        Assert.Equal("ag2", atLab(0).AccessGroupID)
        Assert.True(atLab(0).TimeStamp_Server >= before)

        Call New CardHolderDownloads().UpdateCardholderChangesByAccessGroupID("ag2")
        Dim afterwards As Date = Now
        Dim changed As New CardHolderInfos
        changed.GetByLastModified(before)
        ' Only ch2 is in access group ag2, so it alone shows up as changed since before.
        Assert.Equal(New String() {"ch2"}, changed.Cast(Of CardholderInfo).Select(Function(c) c.CardholderID).ToArray())
        Dim later As New CardHolderInfos
        later.GetByLastModified(afterwards)
        ' Searching from a time after the update finds nothing, which shows the filter is on the
        ' modification time and not on all rows.
        Assert.Equal(0, later.Count)
    End Sub

    <Fact>
    Public Sub ReportSearchReturnsTheMessagesOfThePeriod()
        Dim april As New ReportDefinition
        april.GetByKey("rd1")
        Assert.Equal("April access", april.Description)
        Dim found As New ReportMessages
        found.Search("s", april)
        Assert.Equal(New String() {"m1", "m2"}, found.Cast(Of ReportMessage).Select(Function(m) m.MessageID).ToArray())

        april.ReportType = 2
        ' Report type 2 with Param2 set to ch1 narrows the earlier result from m1 and m2 down to
        ' m1.
        april.Param2 = "ch1"
        april.ReportSortField = "TimeStamp_GMT"
        Dim adas As New ReportMessages
        adas.Search("s", april)
        Assert.Equal(New String() {"m1"}, adas.Cast(Of ReportMessage).Select(Function(m) m.MessageID).ToArray())

        Dim archived As New ReportDefinition
        archived.GetByKey("rd1")
        archived.ArchivedTransactionsOnly = True
        archived.ArchiveDatabaseName = "Archive2025"
        archived.StartTime = New Date(2025, 1, 1)
        archived.EndTime = New Date(2025, 12, 31)
        Dim old As New ReportMessages
        old.Search("s", archived)
        ' The expected order m2, m1, m3 is asserted exactly, so this archived search returns its
        ' rows in a fixed order.
        Assert.Equal(New String() {"m2", "m1", "m3"}, old.Cast(Of ReportMessage).Select(Function(m) m.MessageID).ToArray())
        Assert.Equal("Door Forced Open", old(2).Description)

        Dim year As New ReportDefinition With {.ReportType = 1, .StartTime = New Date(2025, 1, 1), .EndTime = New Date(2025, 12, 31), .ReportSortField = "TimeStamp_Server"}
        Dim all As New ReportMessages
        all.Search("s", year)
        ' A report of type 1 over the whole of 2025, sorted by TimeStamp_Server, returns nine
        ' messages.
        Assert.Equal(9, all.Count)
    End Sub

    <Fact>
    Public Sub CardholderLookupsFindHoldersByNumberAndByName()
        Dim info As New CardholderInfo With {.Cardnumber = 22222}
        info.GetByCardNumber("s")
        Assert.Equal("ch2", info.CardholderID)
        Assert.Equal("Turing", info.LastName)
        Assert.Equal("ag2", info.AccessGroupID)
        Dim byCode As New CardholderInfo With {.EntraGuardID = "EG2"}
        byCode.GetCardholderByEntraGuardID("s")
        Assert.Equal("ch2", byCode.CardholderID)

        Dim infos As New CardHolderInfos
        infos.Search("s", "", "", "Love")
        Assert.Equal(1, infos.Count)
        Assert.Equal("Ada", infos(0).FirstName)
    End Sub

    <Fact>
    Public Sub EveryPropertyReadsBackAfterASave()
        Dim kind As Type = GetType(CardHolder)
        Dim saved As ObjectBase = CType(Activator.CreateInstance(kind), ObjectBase)
        Dim n As Integer = 0
        For Each p As PropertyInfo In kind.GetProperties()
            ' Skips read-only and indexed properties, since SetValue with no index arguments can
            ' only fill plain writable ones.
            If Not p.CanWrite OrElse p.GetIndexParameters().Length > 0 Then Continue For
            n += 1
            If p.PropertyType Is GetType(String) Then
                p.SetValue(saved, "v" & n, Nothing)
            ElseIf p.PropertyType Is GetType(Boolean) Then
                p.SetValue(saved, True, Nothing)
            ElseIf p.PropertyType Is GetType(Date) Then
                p.SetValue(saved, New Date(2026, 1, 2).AddMinutes(n), Nothing)
            ElseIf p.PropertyType.IsPrimitive OrElse p.PropertyType Is GetType(Decimal) Then
                ' n Mod 100 + 1 keeps every number between 1 and 100, which fits even Byte and
                ' SByte. For example, n = 105 gives 6. Types other than String, Boolean, Date,
                ' primitives and Decimal keep their defaults.
                p.SetValue(saved, Convert.ChangeType(n Mod 100 + 1, p.PropertyType), Nothing)
            End If
        Next
        ' The new key is drawn after the loop, so it overwrites whatever string the loop wrote
        ' into the key property.
        saved.NewPrimaryKey()
        Assert.True(saved.Save())
        Dim loaded As ObjectBase = CType(Activator.CreateInstance(kind), ObjectBase)
        Assert.True(loaded.GetByKey(saved.PrimaryKeyString()))
        ' Equal parameter strings show that every value written by the loop was stored and loaded
        ' back.
        Assert.Equal(saved.ParamString(), loaded.ParamString())
        Assert.True(saved.Delete())
    End Sub

    <Fact>
    Public Sub AVideoMonitorPointsCameraAndAFacilitysCoordinatesReadBackAfterASave()
        Dim point As New cVideoMonitorPoint With {.VideoCameraID = "cam-7"}
        point.NewPrimaryKey()
        Assert.True(point.Save())
        Dim loadedPoint As New cVideoMonitorPoint
        Assert.True(loadedPoint.GetByKey(point.PrimaryKeyString()))
        Assert.Equal("cam-7", loadedPoint.VideoCameraID)
        Assert.True(point.Delete())

        Dim site As New cFacility With {.FacilityID = "f-test", .Latitude = 51.5D, .Longitude = -0.25D}
        Assert.True(site.Save())
        Dim loadedSite As New cFacility
        Assert.True(loadedSite.GetByKey("f-test"))
        Assert.Equal(51.5D, loadedSite.Latitude)
        ' Decimal coordinates, including a negative longitude, must come back exactly as saved.
        Assert.Equal(-0.25D, loadedSite.Longitude)
        Assert.True(site.Delete())
    End Sub

    <Fact>
    Public Sub ARowKeyedByItsSecondValueSavesAgainAndUpdates()
        Dim item As New MenuListItem With {.MenuListItemID = "mi-test", .MenuItemName = "Reports"}
        Assert.True(item.Save())
        item.MenuItemName = "Audits"
        ' A second Save on the same key succeeds, as does Update afterwards. The reload shows the
        ' last name given, Audits.
        Assert.True(item.Save())
        Assert.True(item.Update())
        Dim loaded As New MenuListItem
        Assert.True(loaded.GetByKey("mi-test"))
        Assert.Equal("Audits", loaded.MenuItemName)
        Assert.True(item.Delete())
    End Sub

    <Fact>
    Public Sub ACredentialDownloadsAsActiveAsItsCardStatus()
        Dim holder As New cCardHolder With {.Last_Name = "Booth", .AccessGroupID = "ag1"}
        Assert.True(holder.Save())
        Dim status As New cCardStatus With {.CardStatusID = "cs-visitor", .Description = "Visitor", .IsActive = True}
        Assert.True(status.Save())
        Dim credential As New cCredential With {.CredentialID = "cr-kb", .CardHolderID = holder.CardHolderID, .CardStatusID = "cs-visitor", .Cardnumber = 66666}
        Assert.True(credential.Save())
        Dim active As New CardHolderDownload
        active.GetByCardholderID(holder.CardHolderID)
        ' The credential's Active flag follows its card status: True while the status is active,
        ' False after the status is saved inactive.
        Assert.True(CType(active.CredentialCollection(0), CredentialDownload).Active)
        status.IsActive = False
        Assert.True(status.Save())
        Dim inactive As New CardHolderDownload
        inactive.GetByCardholderID(holder.CardHolderID)
        Assert.False(CType(inactive.CredentialCollection(0), CredentialDownload).Active)
        ' And, unlike AndAlso, evaluates both sides, so all three Delete calls run even when an
        ' earlier one returns False.
        Assert.True(credential.Delete() And status.Delete() And holder.Delete())
    End Sub

    <Fact>
    Public Sub AlarmProceduresListOnlyTheirOwnRows()
        Assert.True(New Procedure With {.ProcedureID = "proc1", .SPMID = "spm1", .ProcedureNumber = 3, .Description = "Lock down"}.Save())
        Dim all As New Procedures
        Assert.True(New DAC().SelectAll(all))
        ' SelectAll through DAC fills the collection it is given and returns True. Only proc1 is
        ' expected in it.
        Assert.Equal(New String() {"proc1"}, all.Cast(Of Procedure).Select(Function(p) p.ProcedureID).ToArray())
    End Sub

    <Fact>
    Public Sub CardHolderListFilesEachAccessGroupLinkUnderItsHolder()
        Dim holders As New CardHolders
        Assert.True(New DAC().SelectAll(holders, True))
        Assert.True(holders.FindByKey("ch1", False))
        ' The True argument makes SelectAll file each holder's access-group links under that
        ' holder; ch1 gets exactly ag1.
        Assert.Equal(New String() {"ag1"}, holders.Current().CardHolderAccessGroupCollection.Cast(Of cCardHolderAccessGroup).Select(Function(g) g.AccessGroupID).ToArray())
    End Sub

    <Fact>
    Public Sub MessageCountersCountByTypeAndByCardNumber()
        Dim byType As New CounterResults
        byType.Search("s", 1, True)
        ' Ordinal 1 counts per message type. The "type:quantity" strings are sorted as text
        ' because the order of the rows is not fixed.
        Assert.Equal(New String() {"4:1", "7:6", "9:2"}, byType.Cast(Of CounterResult).Select(Function(c) c.MessageType & ":" & c.Quantity).OrderBy(Function(c) c).ToArray())
        Dim byCard As New CounterResults
        byCard.Search("s", 7, True)
        ' Ordinal 7 yields CounterResultCardNumber rows counted per card number. The text 0:1
        ' means a card number of 0 was counted once.
        Assert.Equal(New String() {"0:1", "12345:4", "22222:4"}, byCard.Cast(Of CounterResultCardNumber).Select(Function(c) c.CardNumber & ":" & c.Quantity).OrderBy(Function(c) c).ToArray())
    End Sub

    <Fact>
    Public Sub AuthenticateAcceptsTheRightPasswordOnly()
        Dim errorMessage As String = ""
        Dim user As New UserAccount
        Assert.True(user.Authenticate("admin", "secret", "127.0.0.1", errorMessage, ""))
        Assert.False(String.IsNullOrEmpty(user.SessionID))
        ' A successful login also fills Routes; for admin this is the single entry route1.
        Assert.Equal(New String() {"route1"}, user.Routes.Cast(Of String).ToArray())
        Assert.False(New UserAccount().Authenticate("admin", "wrong", "127.0.0.1", errorMessage, ""))
    End Sub

End Class
