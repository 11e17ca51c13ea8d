Imports System.ComponentModel
Imports ALBEDEX
Imports Xunit

Public Class GridTests

    Private Shared Function Shown(ByVal obj As Object) As PropertyDescriptorCollection
        ' Asks the converter for properties with a null context and a Browsable(Yes) filter,
        ' giving the set a property grid would show for this instance at this moment.
        Return New ZenreRix.PropertiesDeluxeTypeConverter().GetProperties(Nothing, obj, New Attribute() {BrowsableAttribute.Yes})
    End Function

    Private Shared Function Names(ByVal obj As Object) As String()
        Return Shown(obj).Cast(Of PropertyDescriptor)().Select(Function(p) p.Name).ToArray()
    End Function

    <Fact>
    Public Sub TheLastMonitorPointInputBuildsItsLinkedInputs()
        ' Setting KEY_MONITORPOINT together with a MonitorPointNumber is expected to populate
        ' IOInputs.
        Dim point As New cMonitorPoint With {.Input_Type = cMonitorPoint.enumInputType.KEY_MONITORPOINT, .MonitorPointNumber = 12}
        Assert.NotNull(point.IOInputs)
    End Sub

    <Fact>
    Public Sub ASavedPermissionStringThatCannotBeReadGrantsNothing()
        ' Text that does not parse as a saved permission set is expected to give Nothing rather
        ' than throw.
        Assert.Null(UserPermission.GetUserPermissionsFromBase64("not a saved permission"))
    End Sub

    <Fact>
    Public Sub ReaderShowsTheSettingsOfItsModelFamily()
        Dim reader As New cReader With {.mbAdvanced = True}
        ' With NXT_2D, the plain and NXT-suffixed properties show, while the PXL, SCP and OTISDEC
        ' ones stay hidden.
        reader.Model = cReader.enumModel.GALRIBEX_NXT_2D
        Dim nxt As String() = Names(reader)
        Assert.Contains("ThreatLevelLow", nxt)
        Assert.DoesNotContain("ThreatLevelLowPXL", nxt)
        Assert.Contains("REX1_CircuitTypeNXT", nxt)
        Assert.DoesNotContain("REX1_CircuitTypeSCP", nxt)
        Assert.DoesNotContain("OTISDEC_IP_Address", nxt)

        ' Changing Model on the same instance changes the set, so visibility is worked out on each
        ' GetProperties call.
        reader.Model = cReader.enumModel.GALRIBEX_PXL_FAMILY
        Dim pxl As String() = Names(reader)
        Assert.Contains("ThreatLevelLowPXL", pxl)
        Assert.DoesNotContain("ThreatLevelLow", pxl)
        Assert.Contains("LEDDriverPXL", pxl)
        Assert.DoesNotContain("LEDDriver", pxl)

        Dim plain As New cReader
        ' A reader with neither mbAdvanced nor a model set does not show ThreatLevelLow.
        Assert.DoesNotContain("ThreatLevelLow", Names(plain))
    End Sub

    <Fact>
    Public Sub HolidayFieldsLockWhileItIsDisabled()
        Dim holiday As New cHoliday With {.Enabled = True}
        Assert.False(Shown(holiday)("StartDate").IsReadOnly)
        holiday.Enabled = False
        ' ReadOnly is re-evaluated per call, and Enabled itself stays editable at 172 so the
        ' holiday can be switched back on.
        Assert.True(Shown(holiday)("StartDate").IsReadOnly)
        Assert.False(Shown(holiday)("Enabled").IsReadOnly)
    End Sub

    <Fact>
    Public Sub CategoriesAreReadThroughRes_Strings()
        Dim resources As New Resources.ResourceManager("ALBEDEX.Res_Strings", GetType(ObjectBase).Assembly)
        ' The expected category text comes from the same resource file for the current culture, so
        ' the test holds under any translation.
        Assert.Equal(resources.GetString("General"), Shown(New cHoliday)("StartDate").Category)
    End Sub

End Class
