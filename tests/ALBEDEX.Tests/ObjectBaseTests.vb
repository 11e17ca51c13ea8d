Imports ALBEDEX
Imports Xunit

Public Class ObjectBaseTests

    <Fact>
    Public Sub SettingAPropertyRaisesTheFlagsAndTheSameValueLeavesThem()
        Dim reader As New cReader
        ' One changed property raises all three flags together.
        reader.DoorContactEnable = True
        Assert.True(reader.IsDirty)
        Assert.True(reader.IsDownload)
        Assert.True(reader.IsAudit)

        reader.MarkClean()
        ' After MarkClean, assigning the value already held leaves every flag false, so the setter
        ' compares before flagging.
        reader.DoorContactEnable = True
        Assert.False(reader.IsDirty)
        Assert.False(reader.IsDownload)
        Assert.False(reader.IsAudit)
    End Sub

    <Fact>
    Public Sub ParamStringsQuoteTextAndDoubleQuotes()
        Dim company As New cCompany With {.CompanyID = "c1", .Description = "O'Neil & Sons"}
        ' Values are joined with ", " and text is single-quoted with inner quotes doubled (O'Neil
        ' becomes 'O''Neil'), while & passes through.
        Assert.Equal("'c1', 'O''Neil & Sons'", company.ParamString())
        Dim department As New cDepartment With {.DepartmentID = "d1", .CompanyID = "c1"}
        ' The unset third field renders as unquoted NULL.
        Assert.Equal("'d1', 'c1', NULL", department.ParamString())
        ' Booleans become 1 and 0, integers stay bare, and dates are quoted in yyyy-MM-dd
        ' HH:mm:ss.fff form.
        Assert.Equal("1, 0, 12, '2024-01-02 03:04:05.000'", ObjectBase.CleanDataString(True, False, 12, New Date(2024, 1, 2, 3, 4, 5)))
    End Sub

    <Fact>
    Public Sub AClearedBatchRunsInOneTransactionAgain()
        Dim batch As New SqlBatch
        batch.AddCommand("exec usp_A")
        batch.Clear()
        batch.AddCommand("exec usp_B")
        ' After Clear, the first command is gone and the wrapper lines appear again around the new
        ' one, each line ending in CRLF.
        Assert.Equal("SET XACT_ABORT ON " & vbCrLf & "BEGIN TRANSACTION " & vbCrLf & "exec usp_B" & vbCrLf & "COMMIT TRANSACTION" & vbCrLf, batch.ToString())
    End Sub

End Class

Public Class CollectionBaseTests

    Private Shared Function TwoCompanies() As CompanyCollection
        Dim companies As New CompanyCollection
        companies.Add(New cCompany With {.CompanyID = "a", .Description = "Alpha"})
        companies.Add(New cCompany With {.CompanyID = "b", .Description = "Beta"})
        Return companies
    End Function

    <Fact>
    Public Sub AddNewAndMovingThroughTheItems()
        Dim companies As CompanyCollection = TwoCompanies()
        ' AddNew returns the new item's index: the third item is at 2, so Count becomes 3.
        Assert.Equal(2, companies.AddNew())
        Assert.Equal(3, companies.Count)
        Assert.True(companies.MoveFirst())
        Assert.Equal("a", companies.Current().CompanyID)
        Assert.True(companies.MoveNext())
        Assert.Equal("b", companies.Current().CompanyID)
        ' MoveNext still succeeds onto the blank item added at 334. The next call fails at the
        ' end, and Current is then Nothing.
        Assert.True(companies.MoveNext())
        Assert.False(companies.MoveNext())
        Assert.Null(companies.Current())
    End Sub

    <Fact>
    Public Sub AddChildFilesTheChildUnderTheCurrentItem()
        Dim companies As CompanyCollection = TwoCompanies()
        ' Makes "b", at index 1, the current item, which AddChild then files under.
        Assert.True(companies.FindByKey("b", False))
        Dim child As Object = New cDepartment With {.DepartmentID = "d1"}
        Dim filed As Object = child
        ' AddChild stores the object passed in under the current item and puts a different
        ' cDepartment into the caller's variable. That is why filed is found at companies(1) while
        ' child no longer matches it.
        companies.AddChild("DepartmentCollection", child)
        Assert.Same(filed, companies(1).DepartmentCollection(0))
        Assert.Equal(0, companies(0).DepartmentCollection.Count)
        Assert.NotSame(filed, child)
        Assert.IsType(Of cDepartment)(child)
    End Sub

    <Fact>
    Public Sub FindByKeyAndByPropertyFoundAndNotFound()
        Dim companies As CompanyCollection = TwoCompanies()
        companies.MoveFirst()
        Assert.True(companies.FindByProperty("Description", "Beta"))
        ' mindex is the current index. A successful find moves it, and a failed find (364, 368)
        ' leaves it where it was.
        Assert.Equal(1, companies.mindex)
        Assert.False(companies.FindByKey("zzz"))
        Assert.Equal(1, companies.mindex)
        Assert.True(companies.FindByKey("a"))
        Assert.Equal(0, companies.mindex)
        Assert.False(companies.FindByProperty("Description", "Gamma"))
        Assert.Equal(0, companies.mindex)
    End Sub

End Class
