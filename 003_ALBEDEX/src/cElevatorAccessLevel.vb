' Represents an elevator access level together with three child lists: reader schedules, floor
' schedules and links to access groups. Scalar values sit in msData, and each setter writes only
' on a real change and raises mbDirty. Each child list is created by its property getter on first
' use. GetByKeyWithChildren relies on that when it loads the parent row and then fills child lists
' from the same DAC. ParamString and PrimaryKeyString return the stored values to the base class.
Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable()>
    Public Class cElevatorAccessLevel
        Inherits ObjectBase

        Private msData As sElevatorAccessLevel

        ''' <summary>
        ''' These public fields stay Nothing until the matching property getter runs. Reading a
        ''' field directly can therefore give Nothing where the property would give an empty
        ''' collection.
        ''' </summary>
        Public mElevatorAccessLevelReaderScheduleCollection As ElevatorAccessLevelReaderScheduleCollection
        Public mElevatorAccessLevelFloorScheduleCollection As ElevatorAccessLevelFloorScheduleCollection
        Public mElevatorAccessGroupAccessLevelCollection As ElevatorAccessGroupAccessLevelCollection

        Public Sub New()
            MyBase.New()
            msData = New sElevatorAccessLevel
            mClassName = "ElevatorAccessLevel"
        End Sub

        Public Sub New(ByVal sData As sElevatorAccessLevel)
            MyBase.New()
            msData = sData
            mClassName = "ElevatorAccessLevel"
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            MyBase.New()
        End Sub

        ''' <summary>
        ''' XmlArrayItem makes XML serialization write each item of this list as an element with the
        ''' given name and type. The getter builds an empty collection when none exists. If the
        ''' setter is given Nothing, the next read returns a new empty list rather than Nothing.
        ''' </summary>
        <XmlArrayItem("ElevatorAccessLevelReaderScheduleCollection", GetType(cElevatorAccessLevelReaderSchedule))> _
        Public Property ElevatorAccessLevelReaderScheduleCollection() As ElevatorAccessLevelReaderScheduleCollection
            Get
                If mElevatorAccessLevelReaderScheduleCollection Is Nothing Then
                    mElevatorAccessLevelReaderScheduleCollection = New ElevatorAccessLevelReaderScheduleCollection()
                End If
                ElevatorAccessLevelReaderScheduleCollection = mElevatorAccessLevelReaderScheduleCollection
            End Get
            Set(ByVal Value As ElevatorAccessLevelReaderScheduleCollection)
                mElevatorAccessLevelReaderScheduleCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy creation as the reader-schedule list; each item is typed as
        ''' cElevatorAccessLevelFloorSchedule for XML serialization.
        ''' </summary>
        <XmlArrayItem("ElevatorAccessLevelFloorScheduleCollection", GetType(cElevatorAccessLevelFloorSchedule))> _
        Public Property ElevatorAccessLevelFloorScheduleCollection() As ElevatorAccessLevelFloorScheduleCollection
            Get
                If mElevatorAccessLevelFloorScheduleCollection Is Nothing Then
                    mElevatorAccessLevelFloorScheduleCollection = New ElevatorAccessLevelFloorScheduleCollection()
                End If
                ElevatorAccessLevelFloorScheduleCollection = mElevatorAccessLevelFloorScheduleCollection
            End Get
            Set(ByVal Value As ElevatorAccessLevelFloorScheduleCollection)
                mElevatorAccessLevelFloorScheduleCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy creation; in XML, items are written under the element name
        ''' ElevatorAccessGroupAccessLevel.
        ''' </summary>
        <XmlArrayItem("ElevatorAccessGroupAccessLevel", GetType(cElevatorAccessGroupAccessLevel))> _
        Public Property ElevatorAccessGroupAccessLevelCollection() As ElevatorAccessGroupAccessLevelCollection
            Get
                If mElevatorAccessGroupAccessLevelCollection Is Nothing Then
                    mElevatorAccessGroupAccessLevelCollection = New ElevatorAccessGroupAccessLevelCollection()
                End If
                ElevatorAccessGroupAccessLevelCollection = mElevatorAccessGroupAccessLevelCollection
            End Get
            Set(ByVal Value As ElevatorAccessGroupAccessLevelCollection)
                mElevatorAccessGroupAccessLevelCollection = Value
            End Set
        End Property

        ''' <summary>
        ''' VB's &lt;&gt; treats Nothing and an empty string as equal, so replacing one with the
        ''' other is not seen as a change and mbDirty stays as it was.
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
        Public Property ElevatorAccessLevelType() As Integer
            Get
                ElevatorAccessLevelType = msData.ElevatorAccessLevelType
            End Get
            Set(ByVal Value As Integer)
                If msData.ElevatorAccessLevelType <> Value Then
                    msData.ElevatorAccessLevelType = Value
                    mbDirty = True
                End If
            End Set
        End Property

        <[ReadOnly](True)> _
        Public Property SPMID() As String
            Get
                SPMID = msData.SPMID
            End Get
            Set(ByVal Value As String)
                If msData.SPMID <> Value Then
                    msData.SPMID = Value
                    mbDirty = True
                End If
            End Set
        End Property

        <[ReadOnly](True)> _
        Public Property LevelNumber() As Integer
            Get
                LevelNumber = msData.LevelNumber
            End Get
            Set(ByVal Value As Integer)
                If msData.LevelNumber <> Value Then
                    msData.LevelNumber = Value
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' This one has no ReadOnly attribute, so a property grid lets users toggle it, and each
        ''' toggle marks the object dirty.
        ''' </summary>
        <Category("General"), DisplayName("Enabled")> _
           Public Property Enabled() As Boolean
            Get
                Enabled = msData.Enabled
            End Get

            Set(ByVal Value As Boolean)
                If msData.Enabled <> Value Then
                    msData.Enabled = Value
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' A changed USN raises mbAudit as well as mbDirty; assigning the value already held sets
        ''' neither.
        ''' </summary>
        <Category("Audit"), [ReadOnly](True), DisplayName("Universal Serial Number"), _
        Description("Represents the sequential increment each time this object is saved.")> _
        Public Property USN() As Long
            Get
                USN = msData.USN
            End Get

            Set(ByVal Value As Long)
                If msData.USN <> Value Then
                    mbAudit = True
                    msData.USN = Value
                    mbDirty = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loads this level's row, then fills the reader-schedule list and then the group-link list
        ''' from the same DAC, passing each a fresh object of the child type. Reaching the lists
        ''' through the properties means LoadCollection is handed a collection object even when the
        ''' field was Nothing. Any exception returns False, possibly after part of the data was
        ''' already loaded, e.g. the parent row filled but a child list not.
        ''' </summary>
        Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
            Try
                Dim oDac As New DAC

                ' Single quotes in sID are doubled to stay inside the quoted literal, e.g. x'y is
                ' sent as 'x''y'.
                If oDac.execReader("exec usp_ElevatorAccessLevel_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                    oDac.LoadSchema()

                    oDac.mdataReader.Read()
                    oDac.LoadObject(Me)
                    oDac.LoadCollection(ElevatorAccessLevelReaderScheduleCollection, New cElevatorAccessLevelReaderSchedule, True)
                    oDac.LoadCollection(ElevatorAccessGroupAccessLevelCollection, New cElevatorAccessGroupAccessLevel, True)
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
        ''' Assigned through the property, so the fresh GUID string also sets mbDirty.
        ''' </summary>
        Public Overrides Sub NewPrimaryKey()
            ElevatorAccessLevelID = System.Guid.NewGuid.ToString
        End Sub

        ''' <summary>
        ''' Only scalar values from msData are passed; none of the child collections are included.
        ''' </summary>
        Public Overrides Function ParamString() As String
            Return CleanDataString(msData.ElevatorAccessLevelID, _
                msData.SPMID, _
                msData.LevelNumber, _
                msData.Enabled, _
                msData.USN)
        End Function

        ''' <summary>
        ''' Gives an empty string instead of Nothing when no key has been assigned yet.
        ''' </summary>
        Public Overrides Function PrimaryKeyString() As String
            If ElevatorAccessLevelID Is Nothing Then Return ""
            Return ElevatorAccessLevelID.ToString
        End Function

    End Class
