''' <summary>
''' Builds the area command for an SPM that disables or enables access to an area or sets its
''' occupancy count. The area number is limited to 0 to 255 and negative counts are ignored.
''' ToString joins code 322, SPMNumber, the area, the command number and the count into one line.
''' </summary>
<Serializable()> _
Public Class Command_APB_AreaSet
    Inherits baseCommand
    Enum enAPBAreaCommand
        'do not disarm from this interface.. the arm timer will handle that on
        'the SPM.
        eDisableAccess = 1
        eEnableAccess = 2
        eSetOccupancyCount = 3
    End Enum

    Public Property AreaNumber() As Short 'APB Area Number
        Get
            Return _areanumber
        End Get
        Set(ByVal Value As Short)
            If Value > -1 And Value < 256 Then _areanumber = Value
        End Set
    End Property

    Public Property AreaCommand() As enAPBAreaCommand
        Get
            Return _areacommand
        End Get
        Set(ByVal Value As enAPBAreaCommand)
            _areacommand = Value
        End Set
    End Property


    Public Property OccupancyCount() As Integer
        Get
            Return _occupancycount
        End Get
        Set(ByVal Value As Integer)
            If Value > -1 Then _occupancycount = Value
        End Set
    End Property

    Private _areanumber As Short
    Private _areacommand As enAPBAreaCommand
    Private _occupancycount As Integer

    Public Overrides Function ToString() As String
        ' The count is written for every command, not only for eSetOccupancyCount. SPM 4, area 10,
        ' eSetOccupancyCount and count 25 give "322 4 10 3 25"; switching to eEnableAccess then
        ' gives "322 4 10 2 25".
        Return "322 " + CStr(SPMNumber) + " " + CStr(AreaNumber) + " " + CStr(AreaCommand) + " " + CStr(OccupancyCount)
    End Function

End Class
