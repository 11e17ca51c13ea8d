Imports System.IO
Imports ALBEDEX
Imports Xunit

''' <summary>The status and archive jobs as far as Mono and the stand-in database carry them.</summary>
Public Class SystemStatusTests

    Public Sub New()
        StandInDb.Use()
    End Sub

    <Fact>
    Public Sub StatusReadsTheMachineThePhotoFolderAndTheDatabaseVersion()
        ' Two files in a fresh folder make TotalPhotos "2". Here PhotoPath is written to the
        ' Database config.
        Dim photos As String = Path.Combine(Path.GetTempPath(), "albedex-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(photos)
        File.WriteAllBytes(photos & "ch1", {1})
        File.WriteAllBytes(photos & "ch2", {2})
        Call New Utility.AppSettings(Utility.AppSettings.Config.Database, "Eclipse Database").SaveSetting("PhotoPath", photos)

        ' GetDatabaseInfo makes InitializeSystemStatus also fill the version and the table counts.
        Dim status As New SystemStatus With {.GetDatabaseInfo = True}
        status.InitializeSystemStatus()
        Assert.Equal(Environment.MachineName, status.ComputerName)
        Assert.EndsWith(" MB", status.WorkingMemory)
        Assert.Equal("2", status.TotalPhotos)
        Assert.Equal("4.2", status.DatabaseVersion)
        Dim holders As New CardholderInfo
        holders.GetCardholderCount("s")
        ' Compared with CardholderInfo's own count rather than a fixed number, because the
        ' database copy is shared by the whole run and saves add holders to it.
        Assert.Equal(CStr(holders.CardholderCount), status.CardholderCount)
        Assert.Equal("9", status.MessageTableCount)
        Assert.Equal("1", status.TotalVideos)

        Dim holder As New cCardHolder With {.Last_Name = "Counted"}
        ' Save is expected to assign CardHolderID, which the credential at 487 then references.
        Assert.True(holder.Save())
        Assert.True(New cCredential With {.CredentialID = "cr-counted", .CardHolderID = holder.CardHolderID, .Cardnumber = 77777}.Save())
        Dim before As Integer = CInt(status.CredentialCount)
        status.InitializeSystemStatus()
        ' The status values are strings, so the counts are converted, and a second
        ' InitializeSystemStatus reflects both saves.
        Assert.Equal(CStr(holders.CardholderCount + 1), status.CardholderCount)
        Assert.Equal(CStr(before + 1), status.CredentialCount)
    End Sub

    <Fact>
    Public Sub ArchivesAreListedWithTheirMessageCountAndSpan()
        Dim archives As New ArchiveDatabaseInfos
        archives.InitializeArchiveDatabaseInfo()
        Assert.Equal(1, archives.Count)
        Assert.Equal("Archive2025", archives(0).DatabaseName)
        ' The single archive's message count and first and last timestamps are checked against the
        ' sample rows.
        Assert.Equal(3, archives(0).MessageCount)
        Assert.Equal(New Date(2025, 1, 15, 17, 30, 0), archives(0).StartDateTime)
        Assert.Equal(New Date(2025, 6, 30, 23, 59, 0), archives(0).EndDateTime)
    End Sub

End Class
