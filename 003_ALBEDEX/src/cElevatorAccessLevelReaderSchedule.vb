' Models one assignment of a schedule to a control point within an elevator access level, keyed by
' its own GUID string. Values live in msData, and each setter writes only on a real change and
' then sets the base-class mbDirty flag. A changed USN also raises mbAudit. GetByKeyWithChildren
' fills the record through DAC from a stored procedure. SkipAutoDownload is a side flag kept apart
' from the record.
Imports System
Imports System.ComponentModel
<Serializable()>
    Public Class cElevatorAccessLevelReaderSchedule
        Inherits ObjectBase

        Private msData As sElevatorAccessLevelReaderSchedule
        ''' <summary>
        ''' Lives outside msData, so it is absent from ParamString and changing it never sets
        ''' mbDirty.
        ''' </summary>
        Private mbSkipAutoDownload As Boolean

        Public Sub New()
            MyBase.New()
            msData = New sElevatorAccessLevelReaderSchedule
            mClassName = "ElevatorAccessLevelReaderSchedule"
        End Sub

        Public Sub New(ByVal sData As sElevatorAccessLevelReaderSchedule)
            MyBase.New()
            msData = sData
            mClassName = "ElevatorAccessLevelReaderSchedule"
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            MyBase.New()
        End Sub

        ''' <summary>
        ''' VB's &lt;&gt; treats Nothing and an empty string as equal, so replacing one with the
        ''' other stores nothing and does not set mbDirty. ReadOnly(True) limits only property-grid
        ''' editing.
        ''' </summary>
        <[ReadOnly](True)> _
        Public Property ElevatorAccessLevelReaderScheduleID() As String
            Get
                ElevatorAccessLevelReaderScheduleID = msData.ElevatorAccessLevelReaderScheduleID
            End Get
            Set(ByVal Value As String)
                If msData.ElevatorAccessLevelReaderScheduleID <> Value Then
                    msData.ElevatorAccessLevelReaderScheduleID = Value
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Holds the key of the owning access level; cElevatorAccessLevel loads objects of this
        ''' type into its reader-schedule collection.
        ''' </summary>
        <[ReadOnly](True)> _
        Public Property ElevatorAccessLevelID() As String
            Get
                ElevatorAccessLevelID = msData.ElevatorAccessLevelID
            End Get
            Set(ByVal Value As String)
                If msData.ElevatorAccessLevelID <> Value Then
                    msData.ElevatorAccessLevelID = Value
                    mbDirty = True
                End If
            End Set
        End Property

        <[ReadOnly](True)> _
        Public Property ControlPointID() As String
            Get
                ControlPointID = msData.ControlPointID
            End Get
            Set(ByVal Value As String)
                If msData.ControlPointID <> Value Then
                    msData.ControlPointID = Value
                    mbDirty = True
                End If
            End Set
        End Property

        <[ReadOnly](True)> _
        Public Property ScheduleID() As String
            Get
                ScheduleID = msData.ScheduleID
            End Get
            Set(ByVal Value As String)
                If msData.ScheduleID <> Value Then
                    msData.ScheduleID = Value
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Has its own change check, independent of ScheduleID, so updating one leaves the other as
        ''' it was.
        ''' </summary>
        <[ReadOnly](True)> _
        Public Property MasterScheduleID() As String
            Get
                MasterScheduleID = msData.MasterScheduleID
            End Get
            Set(ByVal Value As String)
                If msData.MasterScheduleID <> Value Then
                    msData.MasterScheduleID = Value
                    mbDirty = True
                End If
            End Set
        End Property


        Public Property SkipAutoDownload() As Boolean
            Get
                SkipAutoDownload = mbSkipAutoDownload
            End Get

            Set(ByVal Value As Boolean)
                mbSkipAutoDownload = Value
            End Set
        End Property

        <Category("Audit"), [ReadOnly](True), DisplayName("Universal Serial Number"), _
        Description("Represents the sequential increment each time this object is saved.")> _
        Public Property USN() As Long
            Get
                USN = msData.USN
            End Get

            Set(ByVal Value As Long)
                ' A changed USN raises mbAudit on top of mbDirty; the value already held sets
                ' neither.
                If msData.USN <> Value Then
                    mbAudit = True
                    msData.USN = Value
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns True only when execReader succeeds and no exception occurs. A False from
        ''' execReader or any exception returns False. Quotes in sID are doubled to keep one SQL
        ''' literal, e.g. a'b goes out as 'a''b'.
        ''' </summary>
        Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
            Try
                Dim oDac As New DAC

                If oDac.execReader("exec usp_ElevatorAccessLevelReaderSchedule_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                    oDac.LoadSchema()

                    ' Moves to the first returned row before LoadObject is given this object to
                    ' fill.
                    oDac.mdataReader.Read()
                    oDac.LoadObject(Me)
                Else
                    Return False
                End If
                oDac = Nothing

            Catch ex As Exception
                Return False
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Assigned through the property, so the fresh GUID string also raises mbDirty.
        ''' </summary>
        Public Overrides Sub NewPrimaryKey()
            ElevatorAccessLevelReaderScheduleID = System.Guid.NewGuid.ToString
        End Sub

        ''' <summary>
        ''' All msData values go to CleanDataString in this fixed order; SkipAutoDownload is left
        ''' out.
        ''' </summary>
        Public Overrides Function ParamString() As String
            Return CleanDataString(msData.ElevatorAccessLevelReaderScheduleID, _
                msData.ElevatorAccessLevelID, _
                msData.ControlPointID, _
                msData.ScheduleID, _
                msData.MasterScheduleID, _
                msData.USN)
        End Function

        ''' <summary>
        ''' Returns an empty string rather than Nothing while no key has been set.
        ''' </summary>
        Public Overrides Function PrimaryKeyString() As String
            If ElevatorAccessLevelReaderScheduleID Is Nothing Then Return ""
            Return ElevatorAccessLevelReaderScheduleID.ToString
        End Function

    End Class
