Imports ALBEDEX
Imports Xunit

Public Class DataAccessTests

    Public Sub New()
        StandInDb.Use()
    End Sub

    <Fact>
    Public Sub CompanyLoadsWithItsDepartments()
        Dim company As New cCompany
        Assert.True(company.GetByKeyWithChildren("c1"))
        Assert.Equal("Acme Security", company.Description)
        Assert.Equal(New String() {"d1", "d2"}, company.DepartmentCollection.Cast(Of cDepartment).Select(Function(d) d.DepartmentID).ToArray())
        Assert.False(company.IsDirty)
    End Sub

    <Fact>
    Public Sub CardHolderLoadsWithCredentialsAndAccessGroups()
        Dim holder As New cCardHolder
        Assert.True(holder.GetByKeyWithChildren("ch1"))
        Assert.Equal("Lovelace", holder.Last_Name)
        Assert.Equal(12345L, holder.CredentialCollection(0).Cardnumber)
        Assert.Equal("ag1", holder.CardHolderAccessGroupCollection(0).AccessGroupID)
        Assert.Equal(1, holder.CardholderElevatorCollection.Count)
    End Sub

    <Fact>
    Public Sub AKeyThatIsNotThereGivesFalse()
        Assert.False(New cCompany().GetByKey("missing"))
        Dim company As New cCompany
        Assert.False(company.GetByKeyWithChildren("missing"))
    End Sub

    <Fact>
    Public Sub InsertUpdateSaveAndDeleteReachTheDatabase()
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

        Assert.False(New cCompany With {.CompanyID = company.CompanyID, .Description = "dup"}.Insert())
        Assert.True(again.Delete())
        Assert.False(New cCompany().GetByKey(company.CompanyID))
    End Sub

    <Fact>
    Public Sub SelectBySessionFillsTheGroupsAndTheirLevels()
        Dim groups As New AccessGroups
        groups.SelectBySession("any-session")
        Assert.Equal(2, groups.Count)
        Assert.True(groups.FindByKey("ag1", False))
        Assert.Equal(2, groups.Current().AccessGroupAccessLevelCollection.Count)
        Assert.True(groups.FindByKey("ag2", False))
        Assert.Equal(1, groups.Current().AccessGroupAccessLevelCollection.Count)
    End Sub

    <Fact>
    Public Sub CardholderLookupsFindHoldersByNumberAndByName()
        Dim info As New CardholderInfo With {.Cardnumber = 22222}
        info.GetByCardNumber("s")
        Assert.Equal("ch2", info.CardholderID)
        Assert.Equal("Turing", info.LastName)
        Assert.Equal("ag2", info.AccessGroupID)

        Dim infos As New CardHolderInfos
        infos.Search("s", "", "", "Love")
        Assert.Equal(1, infos.Count)
        Assert.Equal("Ada", infos(0).FirstName)
    End Sub

    <Fact>
    Public Sub AuthenticateAcceptsTheRightPasswordOnly()
        Dim errorMessage As String = ""
        Dim user As New UserAccount
        Assert.True(user.Authenticate("admin", "secret", "127.0.0.1", errorMessage, ""))
        Assert.False(String.IsNullOrEmpty(user.SessionID))
        Assert.Equal(New String() {"route1"}, user.Routes.Cast(Of String).ToArray())
        Assert.False(New UserAccount().Authenticate("admin", "wrong", "127.0.0.1", errorMessage, ""))
    End Sub

End Class
