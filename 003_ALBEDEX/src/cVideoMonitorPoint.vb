Imports ALBEDEX.Utility.ApplicationUtils
Imports System.ComponentModel

''' <summary>
''' Sensor input point on a video source. Every setter changes flags only when the value really
''' changes, and each sets a fixed mix of dirty, download and audit. Only VideoSourceID, Enabled,
''' Input_Point, GlobalLinkID, CameraPreset and the three permission-exception properties set
''' download. The rest affect saving and auditing only.
''' </summary>
<Serializable()> Public Class cVideoMonitorPoint
    Inherits ObjectBase
    ''' <summary>
    ''' Holds every value this class exposes. Each getter reads from it, each setter writes to it,
    ''' and ParamString reads it directly. Values sent out by ParamString therefore never pass
    ''' through the setters and never touch the dirty, download or audit flags.
    ''' </summary>
    Private msData As sVideoMonitorPoint
    ''' <summary>
    ''' Members after None take implicit values counting up from 0, so Airflow is 1 and Capacitance
    ''' is 2. ParamString passes the stored value, so new members belong at the end. Inserting one
    ''' shifts the number of every later member.
    ''' </summary>
    Public Enum enumMonitorPointClass
        ''' <summary>
        ''' The explicit zero makes None the value of a class field that was never assigned, because
        ''' an enum field starts at 0. Every later member counts up from here.
        ''' </summary>
        <Description("None")> None = 0
        <Description("Airflow")> Airflow
        <Description("Capacitance")> Capacitance
        <Description("Carbon Monoxide Detector")> CarbonMonoxideDetector
        <Description("Chemical Detector")> ChemicalDetector
        ''' <summary>
        ''' Door takes 5, counting on from None at 0.
        ''' </summary>
        <Description("Door")> Door
        <Description("Duress")> Duress
        <Description("Explosives Detector")> ExplosivesDetector
        <Description("Exterior Intrusion")> ExteriorIntrusion
        <Description("Exterior Motion")> ExteriorMotion
        <Description("Fence Climbover")> FenceClimbover
        <Description("Fiber Optic")> FiberOptic
        <Description("Foot Switch")> FootSwitch
        <Description("Freeze")> Freeze
        <Description("Fuel")> Fuel
        <Description("Fuel Low")> FuelLow
        <Description("Gas Detector")> GasDetector
        <Description("Gate")> Gate
        <Description("Glassbreak")> Glassbreak
        <Description("High Temperature")> HighTemperature
        <Description("High Water")> HighWater
        <Description("High Wind")> HighWind
        <Description("Humidity")> Humidity
        <Description("Inductive")> Inductive
        <Description("Interior Intrusion")> InteriorIntrusion
        <Description("Interior Motion")> InteriorMotion
        <Description("Intrusion")> Intrusion
        <Description("Laser")> Laser
        <Description("Low Temperature")> LowTemperature
        <Description("Low Water")> LowWater
        <Description("Microwave")> Microwave
        <Description("Occupancy ")> Occupancy
        <Description("Panic Switch")> PanicSwitch
        <Description("Perimeter Intrusion")> PerimeterIntrusion
        <Description("Perimeter Motion")> PerimeterMotion
        <Description("Perimeter")> Perimeter
        <Description("Photoelectric")> Photoelectric
        <Description("PIR Motion")> PIRMotion
        <Description("Power Fail")> PowerFail
        <Description("Proximity")> Proximity
        <Description("Radon Detector")> RadonDetector
        <Description("Seismic")> Seismic
        <Description("Shock")> Shock
        <Description("Smoke")> Smoke
        <Description("Sound")> Sound
        <Description("Tamper")> Tamper
        <Description("Temperature")> Temperature
        <Description("Ultrasonic Motion")> UltrasonicMotion
        <Description("Vehicle")> Vehicle
        <Description("Vibration")> Vibration
        <Description("Voltage")> Voltage
        <Description("Water")> Water
        ''' <summary>
        ''' Window takes 52. A point changed from Door to Window is stored, and passed on by
        ''' ParamString, as 52 instead of 5.
        ''' </summary>
        <Description("Window")> Window
        <Description("Wireless Door Contact")> WirelessDoorContact
        <Description("Wireless Duress")> WirelessDuress
        <Description("Wireless Panic")> WirelessPanic
        ''' <summary>
        ''' The last member, at 56. There are 57 members counting None, so a member added after this
        ''' one takes 57 and changes no existing number.
        ''' </summary>
        <Description("Wireless Window")> WirelessWindow
    End Enum

    ''' <summary>
    ''' Implicit values: None 0, Low 1, Medium 2, High 3.
    ''' </summary>
    Public Enum enumMonitorPointSecurityLevel
        ''' <summary>
        ''' None is explicit at 0, so a point whose level was never assigned reads as None.
        ''' </summary>
        <Description("None")> None = 0
        <Description("Low")> Low
        <Description("Medium")> Medium
        <Description("High")> High
    End Enum

    ''' <summary>
    ''' Action for one threat level: None 0, MPMask 1, MPUnmask 2. The display text comes from the
    ''' Description attribute, not from the member name.
    ''' </summary>
    Public Enum enumThreatLevelAction
        ''' <summary>
        ''' As in the other enums, 0 is None, so a threat level that was never assigned carries no
        ''' action.
        ''' </summary>
        <Description("None")> None = 0
        <Description("Mask")> MPMask
        <Description("Unmask")> MPUnmask
    End Enum

    ''' <summary>
    ''' Leaves msData at its default values and sets only mClassName. No property setter runs, so
    ''' all three flags keep whatever ObjectBase gives them.
    ''' </summary>
    Public Sub New()
        MyBase.new()
        mClassName = "VideoMonitorPoint"
    End Sub

    ''' <summary>
    ''' Copies sData straight into the field and bypasses the property setters. Loading an existing
    ''' record this way raises no dirty, download or audit flag, unlike assigning the same values
    ''' one property at a time.
    ''' </summary>
    Public Sub New(ByVal sData As sVideoMonitorPoint)
        MyBase.new()
        msData = sData
        mClassName = "VideoMonitorPoint"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
        MyBase.new()
    End Sub

#Region " Object Properties "

    ''' <summary>
    ''' The key setter sets only the dirty flag, not audit or download.
    ''' </summary>
    Property VideoMonitorPointID() As String
        Get
            Return msData.VideoMonitorPointID
        End Get
        Set(ByVal Value As String)
            ' The change check makes writing the same value again free of side effects. For String
            ' values, Visual Basic's <> treats Nothing and an empty string as equal, so replacing
            ' one with the other marks nothing.
            If msData.VideoMonitorPointID <> Value Then
                msData.VideoMonitorPointID = Value
                ' Because the key sets only dirty, a key generated by NewPrimaryKey gets saved but
                ' raises neither download nor audit on its own.
                mbDirty = True
            End If
        End Set
    End Property

    Property VideoSourceID() As String
        Get
            Return msData.VideoSourceID
        End Get
        Set(ByVal Value As String)
            ' The owning source is among the values that set download, but this setter does not
            ' set audit.
            If msData.VideoSourceID <> Value Then
                msData.VideoSourceID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' Sets all three flags: dirty, download and audit.
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                ' No setter in this class ever sets a flag back to False, so a flag stays raised
                ' even if the value is later restored. Setting Enabled from False to True and then
                ' back to False leaves all three flags True.
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            ' A point whose only edit is its description raises dirty and audit but not download,
            ' so that edit alone is saved but not downloaded.
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property Input_Point() As Integer
        Get
            Return msData.Input_Point
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is accepted, including zero and negative numbers. The setter checks only
            ' whether the value changed, never its range.
            If msData.Input_Point <> Value Then
                msData.Input_Point = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' From here through FilterID, the setters save and audit but never set download.
    ''' </summary>
    Property RequiresAck() As Boolean
        Get
            Return msData.RequiresAck
        End Get
        Set(ByVal Value As Boolean)
            ' This setter and the ones that follow up to FilterID each keep the same order:
            ' compare, assign, then raise dirty and audit.
            If msData.RequiresAck <> Value Then
                msData.RequiresAck = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property EnableSounds() As Boolean
        Get
            Return msData.EnableSounds
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableSounds <> Value Then
                msData.EnableSounds = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property RouteID() As String
        Get
            Return msData.RouteID
        End Get
        Set(ByVal Value As String)
            If msData.RouteID <> Value Then
                msData.RouteID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property ReportingPath() As Integer
        Get
            Return msData.ReportingPath
        End Get
        Set(ByVal Value As Integer)
            ' As with Input_Point, the setter does no range check on the path number.
            If msData.ReportingPath <> Value Then
                msData.ReportingPath = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property Priority_Primary() As Integer
        Get
            Return msData.Priority_Primary
        End Get
        Set(ByVal Value As Integer)
            ' The primary, secondary and timeout priorities are independent. Changing one neither
            ' reads nor adjusts the others, so nothing here keeps them in any order relative to
            ' one another.
            If msData.Priority_Primary <> Value Then
                msData.Priority_Primary = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property Priority_Secondary() As Integer
        Get
            Return msData.Priority_Secondary
        End Get
        Set(ByVal Value As Integer)
            If msData.Priority_Secondary <> Value Then
                msData.Priority_Secondary = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property Priority_Timeout() As Integer
        Get
            Return msData.Priority_Timeout
        End Get
        Set(ByVal Value As Integer)
            If msData.Priority_Timeout <> Value Then
                msData.Priority_Timeout = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property DeviceTypeID() As String
        Get
            Return msData.DeviceTypeID
        End Get
        Set(ByVal Value As String)
            If msData.DeviceTypeID <> Value Then
                msData.DeviceTypeID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property FilterID() As String
        Get
            Return msData.FilterID
        End Get
        Set(ByVal Value As String)
            If msData.FilterID <> Value Then
                msData.FilterID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property VideoCameraID() As String
        Get
            Return msData.VideoCameraID
        End Get
        Set(ByVal Value As String)
            ' VideoCameraID comes after FilterID but follows the same pattern: dirty and audit
            ' only, no download. The camera preset below it does set download.
            If msData.VideoCameraID <> Value Then
                msData.VideoCameraID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' GlobalLinkID and CameraPreset set download, unlike the routing and priority fields above.
    ''' </summary>
    Property GlobalLinkID() As String
        Get
            Return msData.GlobalLinkID
        End Get
        Set(ByVal Value As String)
            If msData.GlobalLinkID <> Value Then
                ' Along with CameraPreset, this is one of the few fields after Input_Point that
                ' raises download.
                msData.GlobalLinkID = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    Property CameraPreset() As Integer
        Get
            Return msData.CameraPreset
        End Get
        Set(ByVal Value As Integer)
            ' Like the other Integer setters, this one accepts any number, zero included, and
            ' checks only for a change.
            If msData.CameraPreset <> Value Then
                msData.CameraPreset = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    Property UseCompositeView() As Boolean
        Get
            Return msData.UseCompositeView
        End Get
        Set(ByVal Value As Boolean)
            ' UseCompositeView and VideoCompositeID are set independently. Turning composite view
            ' on neither checks nor changes VideoCompositeID, so the two can disagree unless the
            ' caller sets both.
            If msData.UseCompositeView <> Value Then
                msData.UseCompositeView = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    Property VideoCompositeID() As String
        Get
            Return msData.VideoCompositeID
        End Get
        Set(ByVal Value As String)
            If msData.VideoCompositeID <> Value Then
                msData.VideoCompositeID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The permission exceptions set download here. In cVideoSource the same properties set only
    ''' dirty and audit.
    ''' </summary>
    Property PermissionViewException() As String
        Get
            Return msData.PermissionViewException
        End Get
        Set(ByVal Value As String)
            If msData.PermissionViewException <> Value Then
                msData.PermissionViewException = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    Property PermissionChangeException() As String
        Get
            Return msData.PermissionChangeException
        End Get
        Set(ByVal Value As String)
            ' Each of the three exception strings has its own change check. Changing all three
            ' raises the same three flags as changing one.
            If msData.PermissionChangeException <> Value Then
                msData.PermissionChangeException = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    Property PermissionOverrideException() As String
        Get
            Return msData.PermissionOverrideException
        End Get
        Set(ByVal Value As String)
            If msData.PermissionOverrideException <> Value Then
                msData.PermissionOverrideException = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal Value As Long)
            ' USN already uses the audit-before-assign order described below. Like the properties
            ' after it, it raises no download.
            If msData.USN <> Value Then
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' From here on the setters raise audit before assigning the value. The order within each block
    ''' has no effect, because nothing reads the flags in between.
    ''' </summary>
    Property MaskScheduleID() As String
        Get
            Return msData.MaskScheduleID
        End Get
        Set(ByVal Value As String)
            If msData.MaskScheduleID <> Value Then
                mbAudit = True
                msData.MaskScheduleID = Value
                ' The schedule ID is compared as a string, so the rule that Nothing equals an
                ' empty string applies here too.
                mbDirty = True
            End If
        End Set
    End Property

    Property MonitorPointSecurityLevel() As enumMonitorPointSecurityLevel
        Get
            Return msData.MonitorPointSecurityLevel
        End Get
        Set(ByVal Value As enumMonitorPointSecurityLevel)
            ' The comparison uses the underlying Integer values. A number outside the defined
            ' members, such as CType(7, enumMonitorPointSecurityLevel), is stored as given,
            ' because the setter checks only for a change.
            If msData.MonitorPointSecurityLevel <> Value Then
                mbAudit = True
                msData.MonitorPointSecurityLevel = Value
                mbDirty = True
            End If
        End Set
    End Property

    Property MonitorPointClass() As enumMonitorPointClass
        Get
            Return msData.MonitorPointClass
        End Get
        Set(ByVal Value As enumMonitorPointClass)
            ' Holds an enumMonitorPointClass value. Any Integer cast to that type is accepted, not
            ' just the defined members from 0 to 56.
            If msData.MonitorPointClass <> Value Then
                mbAudit = True
                msData.MonitorPointClass = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' One property per level, Low through Severe. Each holds its own action, and none is derived
    ''' from another.
    ''' </summary>
    Property ThreatLevelLow() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelLow
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            ' Threat-level actions are not among the values that raise download, so editing any of
            ' the five levels is saved and audited only.
            If msData.ThreatLevelLow <> Value Then
                mbAudit = True
                msData.ThreatLevelLow = Value
                mbDirty = True
            End If
        End Set
    End Property

    Property ThreatLevelGuarded() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelGuarded
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelGuarded <> Value Then
                mbAudit = True
                msData.ThreatLevelGuarded = Value
                mbDirty = True
            End If
        End Set
    End Property

    Property ThreatLevelElevated() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelElevated
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelElevated <> Value Then
                mbAudit = True
                msData.ThreatLevelElevated = Value
                mbDirty = True
            End If
        End Set
    End Property

    Property ThreatLevelHigh() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelHigh
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            If msData.ThreatLevelHigh <> Value Then
                mbAudit = True
                msData.ThreatLevelHigh = Value
                mbDirty = True
            End If
        End Set
    End Property

    Property ThreatLevelSevere() As enumThreatLevelAction
        Get
            Return msData.ThreatLevelSevere
        End Get
        Set(ByVal Value As enumThreatLevelAction)
            ' Severe is the last of the five levels and follows the same rule as Low through High.
            If msData.ThreatLevelSevere <> Value Then
                mbAudit = True
                msData.ThreatLevelSevere = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal comparison ignores trailing zeros, so setting 40.70 over 40.7 marks nothing.
    ''' </summary>
    Property Latitude() As Decimal
        Get
            Return msData.Latitude
        End Get
        Set(ByVal Value As Decimal)
            ' No range check is made on the coordinate, so any Decimal is stored.
            If msData.Latitude <> Value Then
                mbAudit = True
                msData.Latitude = Value
                mbDirty = True
            End If
        End Set
    End Property

    Property Longitude() As Decimal
        Get
            Return msData.Longitude
        End Get
        Set(ByVal Value As Decimal)
            ' Same pattern as Latitude. Note that ParamString passes Longitude before Latitude.
            If msData.Longitude <> Value Then
                mbAudit = True
                msData.Longitude = Value
                mbDirty = True
            End If
        End Set
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Assigns through the property, so a new key sets the dirty flag.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ' Guid.NewGuid.ToString gives the default 36-character hyphenated form. A freshly
        ' generated GUID differs from the current key, so the setter's change check passes.
        VideoMonitorPointID = Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Passes 33 values. Besides the Longitude and Latitude swap, CameraPreset also comes before
    ''' GlobalLinkID, the reverse of their property order. Every value comes from msData, so
    ''' building the string raises no flags.
    ''' </summary>
    Public Overrides Function ParamString() As String

        ' The argument order is the order CleanDataString receives. Longitude comes before
        ' Latitude here, the reverse of the property order. Keep any reordering in step with
        ' whatever reads this string.
        Return CleanDataString(msData.VideoMonitorPointID, msData.VideoSourceID, msData.Enabled, msData.Description, msData.Input_Point,
        msData.RequiresAck, msData.EnableSounds, msData.RouteID, msData.ReportingPath,
        msData.Priority_Primary, msData.Priority_Secondary, msData.Priority_Timeout,
        msData.DeviceTypeID, msData.FilterID, msData.CameraPreset, msData.GlobalLinkID, msData.VideoCameraID,
        msData.UseCompositeView, msData.VideoCompositeID, msData.PermissionViewException, msData.PermissionChangeException,
        msData.PermissionOverrideException, msData.USN, msData.MaskScheduleID,
        msData.MonitorPointSecurityLevel, msData.MonitorPointClass,
        msData.ThreatLevelLow, msData.ThreatLevelGuarded, msData.ThreatLevelElevated, msData.ThreatLevelHigh, msData.ThreatLevelSevere,
        msData.Longitude, msData.Latitude
        )

    End Function

    ''' <summary>
    ''' Reads through the VideoMonitorPointID property, whose getter returns the same msData field.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String

        ' Returns "" rather than Nothing when no key is set.
        If VideoMonitorPointID Is Nothing Then
            Return ""
        Else
            ' ToString on a String returns the same text, so the result is the key itself.
            Return VideoMonitorPointID.ToString
        End If

    End Function

#End Region

End Class
