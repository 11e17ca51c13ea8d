' Holds one control point's settings as a serializable value type, linking by string IDs to a
' route, panel, camera, composite view, schedule and account, with its element parameters held as
' a plain XML string.
#Region " sControlPoint Class Definition "
#Region " Imports "

Imports System

#End Region

<Serializable()> _
Public Structure sControlPoint

    Public ControlPointID As String
    Public RouteID As String
    Public PanelID As String
    Public ReaderNumber As Integer
    Public Enabled As Boolean
    Public Description As String
    Public ControlPointNumber As Integer
    Public OutputPoint As Integer
    Public OutputType As Integer
    ''' <summary>
    ''' PulseTime and PulseTimeSpan are stored separately; nothing here keeps them in step.
    ''' </summary>
    Public PulseTime As Integer
    Public PulseTimeSpan As TimeSpan
    Public DriveMode As Integer
    Public EnableSiteView As Boolean
    Public GlobalLinkID As String
    Public Model As Integer
    ''' <summary>
    ''' Five Integers, one per threat level from Low to Severe.
    ''' </summary>
    Public ThreatLevelLow As Integer
    Public ThreatLevelGuarded As Integer
    Public ThreatLevelElevated As Integer
    Public ThreatLevelHigh As Integer
    Public ThreatLevelSevere As Integer
    Public CameraPreset As Integer
    Public VideoCameraID As String
    Public UseCompositeView As Boolean
    Public VideoCompositeID As String
    Public USN As Long
    Public Longitude As Decimal
    Public Latitude As Decimal
    Public AccountID As String
    Public FollowScheduleID As String
    Public ElementParamsXml As String

End Structure
#End Region
