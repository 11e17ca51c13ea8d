' Holds one link between an access level, a reader and a schedule as an editable object. Its
' values live in a single sAccessLevelReaderSchedule structure, and each setter writes into that
' structure and raises the inherited dirty flag only when the value actually changes.
' GetByKeyWithChildren fills the structure from the database through DAC, ParamString flattens it
' into one string for saving, and NewPrimaryKey assigns a fresh GUID key. SkipAutoDownload is kept
' outside the structure, so it is neither part of the save string nor able to mark the object
' dirty.
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel

<Serializable()> _
Public Class cAccessLevelReaderSchedule
    Inherits ObjectBase
#Region "Declarations"
    ''' <summary>
    ''' Backing store for every saved field; both the properties and ParamString read it directly.
    ''' </summary>
    Private msData As sAccessLevelReaderSchedule
    Private mbSkipAutoDownload As Boolean
#End Region

#Region "Constructors"
    Public Sub New()
        msData = New sAccessLevelReaderSchedule
        mClassName = "AccessLevelReaderSchedule"
    End Sub
    ''' <summary>
    ''' Adopts the given structure as it is without raising the dirty flag, so an object built this
    ''' way counts as unchanged until a setter alters a value.
    ''' </summary>
    Public Sub New(ByVal sData As sAccessLevelReaderSchedule)
        msData = sData
        mClassName = "AccessLevelReaderSchedule"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
    End Sub
#End Region

#Region "Properties"
    <[ReadOnly](True)> Public Property AccessLevelReaderScheduleID() As String
        Get
            Return msData.AccessLevelReaderScheduleID
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning ""
            ' over a Nothing ID leaves the dirty flag untouched.
            If msData.AccessLevelReaderScheduleID <> Value Then
                msData.AccessLevelReaderScheduleID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <[ReadOnly](True)> Public Property AccessLevelID() As String
        Get
            Return msData.AccessLevelID
        End Get
        Set(ByVal Value As String)
            If msData.AccessLevelID <> Value Then
                msData.AccessLevelID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <[ReadOnly](True)> Public Property ReaderID() As String
        Get
            Return msData.ReaderID
        End Get
        Set(ByVal Value As String)
            If msData.ReaderID <> Value Then
                msData.ReaderID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <[ReadOnly](True)> Public Property ScheduleID() As String
        Get
            Return msData.ScheduleID
        End Get
        Set(ByVal Value As String)
            If msData.ScheduleID <> Value Then
                msData.ScheduleID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <[ReadOnly](True)> Public Property MasterScheduleID() As String
        Get
            Return msData.MasterScheduleID
        End Get
        Set(ByVal Value As String)
            If msData.MasterScheduleID <> Value Then
                msData.MasterScheduleID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <[ReadOnly](True)> Public Property ElevatorAccessGroupID() As String
        Get
            Return msData.ElevatorAccessGroupID
        End Get
        Set(ByVal Value As String)
            If msData.ElevatorAccessGroupID <> Value Then
                msData.ElevatorAccessGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property SkipAutoDownload() As Boolean
        Get
            Return mbSkipAutoDownload
        End Get
        Set(ByVal Value As Boolean)
            mbSkipAutoDownload = Value
        End Set
    End Property
    <Category("Audit"), [ReadOnly](True), DisplayName("Universal Serial Number"), _
  Description("Represents the sequential increment each time this object is saved.")> _
    Public Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal Value As Long)
            If msData.USN <> Value Then
                ' The audit flag rises together with the dirty flag, and only on a real change;
                ' writing the same serial number back leaves both flags as they were.
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property
#End Region

#Region "Methods - Public"
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            With New DAC
                ' Doubling each single quote keeps the ID inside the quoted literal, so an ID of
                ' ab'c is sent as 'ab''c'. A False result from execReader returns False before any
                ' field is touched.
                If .execReader("exec usp_AccessLevelReaderSchedule_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                    .LoadSchema()
                    ' Only the first returned row is loaded into this object; any exception along
                    ' the way is caught and reported as False.
                    .mdataReader.Read()
                    .LoadObject(Me)
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Overrides Function ParamString() As String
        Return MyBase.CleanDataString(msData.AccessLevelReaderScheduleID, _
            msData.AccessLevelID, _
            msData.ReaderID, _
            msData.ScheduleID, _
            msData.MasterScheduleID, _
            msData.ElevatorAccessGroupID, _
            msData.USN)
    End Function
    Public Overrides Function PrimaryKeyString() As String
        ' A key that was never assigned yields an empty string rather than Nothing.
        If Me.AccessLevelReaderScheduleID Is Nothing Then Return "" Else Return Me.AccessLevelReaderScheduleID.ToString
    End Function
    Public Overrides Sub NewPrimaryKey()
        ' Assigning through the property rather than msData marks the object dirty, because the
        ' new GUID differs from the old key.
        AccessLevelReaderScheduleID = Guid.NewGuid.ToString
    End Sub
#End Region


End Class
