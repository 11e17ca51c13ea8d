Imports System.IO

''' <summary>Points DAC at a fresh copy of the stand-in database, once for the test run.</summary>
Public Module StandInDb

    ''' <summary>
    ''' The lock and flag make parallel test classes share a single copy and a single configuration
    ''' for the whole process.
    ''' </summary>
    Private ReadOnly Lock As New Object
    Private mReady As Boolean

    Public Sub Use()
        SyncLock Lock
            If mReady Then Return
            ' Works on a uniquely named temp copy of AccessControl.xml from the test output
            ' folder, so saves made by tests never touch the original.
            Dim copy As String = Path.Combine(Path.GetTempPath(), "albedex-" & Guid.NewGuid().ToString("N") & ".xml")
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AccessControl.xml"), copy)
            Dim settings As New Utility.AppSettings(Utility.AppSettings.Config.Database, ALBEDEX.DAC.SettingsSection)
            ' DAC is pointed at StandInFactory by its assembly-qualified type name, with a
            ' connection string naming the copy.
            settings.SaveSetting("Provider", GetType(StandInDatabase.StandInFactory).AssemblyQualifiedName)
            settings.SaveSetting("ConnectionString", "Data Source=" & copy)
            ' Set only after both settings are saved, so if the copy throws, the next call tries
            ' again.
            mReady = True
        End SyncLock
    End Sub

End Module
