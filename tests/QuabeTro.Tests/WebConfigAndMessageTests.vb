Imports System.ComponentModel
Imports System.IO
Imports ALBEDEX
Imports QuabeTro
Imports Xunit

Public Class WebConfigAndMessageTests

    ''' <summary>
    ''' Returns the names of the properties that the converter reports as browsable for the object.
    ''' </summary>
    Private Shared Function Shown(ByVal obj As Object) As String()
        Return New ZenreRix.PropertiesDeluxeTypeConverter().GetProperties(Nothing, obj, New Attribute() {BrowsableAttribute.Yes}) _
            .Cast(Of PropertyDescriptor)().Select(Function(p) p.Name).ToArray()
    End Function

    <Fact>
    Public Sub HostConnectionPickerFollowsTheControllerModel()
        Dim primary As New StatusMessage_WebConfigHostCommPrimary With {.ControllerType = cSPM.enumControllerType.Model805}
        Dim names As String() = Shown(primary)
        ' For Model805, the all-modes picker is the only one of the three host connection
        ' properties that is exposed.
        Assert.Contains("HostConnectionTypeAllModes", names)
        Assert.DoesNotContain("HostConnectionType", names)
        Assert.DoesNotContain("HostConnectionTypeNetworkOnly", names)

        primary.ControllerType = cSPM.enumControllerType.Model806
        ' The list is worked out again from the changed ControllerType on the same object, and
        ' Model806 gets the plain picker.
        names = Shown(primary)
        Assert.Contains("HostConnectionType", names)
        Assert.DoesNotContain("HostConnectionTypeAllModes", names)
        Assert.DoesNotContain("HostConnectionTypeNetworkOnly", names)
    End Sub

    <Fact>
    Public Sub MessagesLoadWithTheirStatusDetailsFiltersAndClips()
        ' A uniquely named temp copy of AccessControl.xml gives the test a file of its own instead
        ' of the one in the output folder.
        Dim copy As String = Path.Combine(Path.GetTempPath(), "quabetro-" & Guid.NewGuid().ToString("N") & ".xml")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AccessControl.xml"), copy)
        Dim settings As New Utility.AppSettings(Utility.AppSettings.Config.Database, DAC.SettingsSection)
        ' Provider takes the factory type's assembly-qualified name and ConnectionString points at
        ' the copy, and the loads below are checked against that file's contents.
        settings.SaveSetting("Provider", GetType(StandInDatabase.StandInFactory).AssemblyQualifiedName)
        settings.SaveSetting("ConnectionString", "Data Source=" & copy)

        Dim message As New Message
        ' Loading m1 with its children fills the status detail, filter and video clip collections
        ' with 2, 1 and 1 entries.
        Assert.True(message.GetByKeyWithChildren("m1"))
        Assert.Equal("Access Granted", message.Description)
        Assert.Equal(2, message.MessageStatusDetailCollection.Count)
        Assert.Equal(1, message.FilterMessageTypeCollection.Count)
        Assert.Equal(1, message.VideoClipCollection.Count)

        Dim messages As New Messages
        messages.SelectBySession("s")
        ' FindByKey moves Current to the matching message among those selected for session s; m2
        ' then shows no clips.
        Assert.True(messages.FindByKey("m1", False))
        Assert.Equal("v1", CType(messages.Current().VideoClipCollection(0), ALBEDEX.VideoClip).VideoClipID)
        Assert.True(messages.FindByKey("m2", False))
        Assert.Equal(0, messages.Current().VideoClipCollection.Count)
    End Sub

End Class
