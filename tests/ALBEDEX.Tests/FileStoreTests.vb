Imports System.Drawing
Imports System.IO
Imports ALBEDEX
Imports Xunit

''' <summary>Each file store saves under the folder its setting names, loads the bytes back and deletes them.</summary>
Public Class FileStoreTests

    ''' <summary>
    ''' Shared payload for most of the round trips below, which Assert.Equal checks element by
    ''' element against what each store loads back.
    ''' </summary>
    Private Shared ReadOnly Bytes As Byte() = {1, 2, 3, 250}

    ''' <summary>Points the setting at a new folder, not yet there, ending in a separator as the stores append names.</summary>
    Private Shared Function Folder(ByVal config As Utility.AppSettings.Config, ByVal key As String) As String
        ' Each call yields a unique folder under the temp path that does not exist yet, so the
        ' stores must create it when they save. The trailing separator matters because file paths
        ' are built as folder & name, as the checks at 26 and 106 show.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "albedex-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        ' Writes the folder under the "Eclipse Database" section of the given config, which is
        ' where the store under test reads it. The AppSettings object is discarded once the
        ' setting is saved.
        Call New Utility.AppSettings(config, "Eclipse Database").SaveSetting(key, dir)
        Return dir
    End Function

    <Fact>
    Public Sub CardholderPhotoAndSignatureRoundTripAndDelete()
        Dim photos As String = Folder(Utility.AppSettings.Config.AppSettings, "PhotoPath")
        ' The signature folder's path is not kept because only the photo file's existence is
        ' asserted.
        Folder(Utility.AppSettings.Config.AppSettings, "SignaturePath")
        Dim saved As New CardholderPhoto With {.CardHolderID = "ch1", .PhotoFile = Bytes, .SignatureFile = {9, 8}}
        saved.SavePhotoFile()
        saved.SaveSignatureFile()
        ' The photo is stored under the bare CardHolderID, with no extension.
        Assert.True(File.Exists(photos & "ch1"))

        ' A fresh instance with only the ID set, so the bytes can come only from disk and not from
        ' the saving object.
        Dim loaded As New CardholderPhoto With {.CardHolderID = "ch1"}
        loaded.LoadPhotoFile()
        loaded.LoadSignatureFile()
        Assert.Equal(Bytes, loaded.PhotoFile)
        Assert.Equal(New Byte() {9, 8}, loaded.SignatureFile)

        ' After DeleteImages, both loads are expected to leave the properties Nothing rather than
        ' throw on the missing files.
        loaded.DeleteImages()
        loaded.LoadPhotoFile()
        loaded.LoadSignatureFile()
        Assert.Null(loaded.PhotoFile)
        Assert.Null(loaded.SignatureFile)
    End Sub

    <Fact>
    Public Sub BioscryptTemplateRoundTripAndDelete()
        ' The Bioscrypt folder is read from the Shared config, unlike the photo and signature
        ' paths.
        Folder(Utility.AppSettings.Config.Shared, "Bioscrypt")
        Call New BiometricBioscrypt With {.CardHolderID = "ch2", .TemplateFile = Bytes}.SaveTemplateFile()
        Dim loaded As New BiometricBioscrypt With {.CardHolderID = "ch2"}
        loaded.LoadTemplateFile()
        Assert.Equal(Bytes, loaded.TemplateFile)
        loaded.DeleteTemplate()
        loaded.LoadTemplateFile()
        Assert.Null(loaded.TemplateFile)
    End Sub

    <Fact>
    Public Sub PhotoIDLayoutAndReportRoundTripAndReportDelete()
        ' TemplatePath lives in AppSettings while ReportPath at 61 lives in ApplicationConfig, so
        ' each store reads its own config.
        Folder(Utility.AppSettings.Config.AppSettings, "TemplatePath")
        Call New PhotoIDLayout With {.PhotoIDLayoutID = "layout1", .TemplateFile = Bytes}.SaveTemplateFile()
        Dim layout As New PhotoIDLayout With {.PhotoIDLayoutID = "layout1"}
        layout.LoadTemplateFile()
        Assert.Equal(Bytes, layout.TemplateFile)

        Folder(Utility.AppSettings.Config.ApplicationConfig, "ReportPath")
        Call New ReportDefinition With {.ReportDefinitionID = "report1", .ReportFile = Bytes}.SaveReportFile()
        Dim report As New ReportDefinition With {.ReportDefinitionID = "report1"}
        report.LoadReportFile()
        Assert.Equal(Bytes, report.ReportFile)
        ' Only the report store's delete is exercised here, and a load after it is expected to
        ' give Nothing.
        report.DeleteReportFile()
        report.LoadReportFile()
        Assert.Null(report.ReportFile)
    End Sub

    <Fact>
    Public Sub VideoClipRoundTripAndDelete()
        ' The video store is given both VideoPath and VideoPathCache at the same folder, and
        ' ALBEDEXFilename carries the full path rather than a bare name.
        Dim videos As String = Folder(Utility.AppSettings.Config.Database, "VideoPath")
        Call New Utility.AppSettings(Utility.AppSettings.Config.Database, "Eclipse Database").SaveSetting("VideoPathCache", videos)
        Call New VideoClip With {.ALBEDEXFilename = videos & "clip1.avi", .VideoFile = Bytes}.SaveVideoFile()

        Dim loaded As New VideoClip With {.ALBEDEXFilename = videos & "clip1.avi"}
        loaded.LoadVideoFile()
        Assert.Equal(Bytes, loaded.VideoFile)
        loaded.DeleteVideo()
        ' DeleteVideo is expected to set DeleteFlag as well as remove the file, since the load at
        ' 82 finds nothing.
        Assert.True(loaded.DeleteFlag)
        loaded.LoadVideoFile()
        Assert.Null(loaded.VideoFile)
    End Sub

    <Fact>
    Public Sub CalendarAppointmentsAndLayoutsRoundTripInTheirOwnFolders()
        Dim appointments As String = Folder(Utility.AppSettings.Config.Database, "SystemCalendar")
        Dim layouts As String = Folder(Utility.AppSettings.Config.Database, "SystemCalendarLayout")
        ' One SaveAppointmentFile call writes both payloads, each into the folder of its own
        ' setting, under the fixed names Appointments.xml and Layouts.xml. No ID is involved, so
        ' there is a single calendar.
        Call New SystemCalendar With {.AppointmentFile = Bytes, .LayoutFile = {7}}.SaveAppointmentFile()
        Assert.True(File.Exists(appointments & "Appointments.xml"))
        Assert.True(File.Exists(layouts & "Layouts.xml"))

        Dim loaded As New SystemCalendar
        loaded.LoadAppointmentFile()
        Assert.Equal(Bytes, loaded.AppointmentFile)
        ' The load likewise fills LayoutFile from the second folder.
        Assert.Equal(New Byte() {7}, loaded.LayoutFile)
    End Sub

    <Fact>
    Public Sub SituationIconsRoundTripAndALevelWithoutItsOwnFileTakesTheDefault()
        Dim icons As String = Folder(Utility.AppSettings.Config.Database, "IconPath")
        ' Only level 1 is enabled at save time, and its icon is written as ID & "IconLevel1.png".
        Dim manager As New SituationManager With {.SituationManagerID = "sm1", .EnableLevel1 = True}
        manager.IconLevel1 = New Bitmap(3, 2)
        manager.SaveIconFiles()
        Assert.True(File.Exists(icons & "sm1IconLevel1.png"))
        ' default.png is written after the save at a different size (5x5 against 3x2), so the
        ' sizes at 113 and 114 show which file each level came from.
        Using defaultIcon As New Bitmap(5, 5)
            defaultIcon.Save(icons & "default.png", Imaging.ImageFormat.Png)
        End Using

        ' Level 2 is enabled but has no sm1IconLevel2.png, so LoadIconFiles is expected to fall
        ' back to default.png for it.
        Dim loaded As New SituationManager With {.SituationManagerID = "sm1", .EnableLevel1 = True, .EnableLevel2 = True}
        loaded.LoadIconFiles()
        Assert.Equal(New Size(3, 2), loaded.IconLevel1.Size)
        Assert.Equal(New Size(5, 5), loaded.IconLevel2.Size)
    End Sub

End Class
