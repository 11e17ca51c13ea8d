Imports ALBEDEX

' Loads a company with its departments through DAC on the stand-in database, renames it, saves
' it and loads it again.
Module Program

    Sub Main()
        Dim company As New Company
        If Not company.GetByKeyWithChildren("c1") Then
            Console.WriteLine("Company c1 is not in the database.")
            Return
        End If
        Show("Loaded", company)

        company.Description = "Acme Security " & DateTime.Now.ToString("HH:mm:ss")
        Console.WriteLine("Saved: {0}", company.Save())

        Dim again As New Company
        again.GetByKeyWithChildren("c1")
        Show("Loaded again", again)
    End Sub

    Private Sub Show(ByVal title As String, ByVal company As Company)
        Console.WriteLine("{0}: {1} ({2})", title, company.Description, company.CompanyID)
        For Each department As cDepartment In company.DepartmentCollection
            Console.WriteLine("  department {0}: {1}", department.DepartmentID, department.Description)
        Next
    End Sub

End Module
