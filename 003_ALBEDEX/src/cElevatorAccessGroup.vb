' Holds one elevator access group record (an ID, a description and a save counter) in a private
' data record that every property reads and writes. Setters raise the inherited dirty flag, and
' for some fields the audit flag, only when the value changes. GetByKeyWithChildren fills the
' record and its child access-level collection from one stored procedure call through DAC.
' NewPrimaryKey, ParamString and PrimaryKeyString supply the base class with the key and field
' values. The child collection is created on first read, so callers can add to it before any load.
Imports ALBEDEX.Utility.ApplicationUtils
Imports System.ComponentModel
Imports System.Xml.Serialization

<Serializable()> Public Class cElevatorAccessGroup
    Inherits ObjectBase
    Private msData As sElevatorAccessGroup

    Public Sub New()
        MyBase.new()
        mClassName = "ElevatorAccessGroup"
    End Sub

    Public Sub New(ByVal sData As sElevatorAccessGroup)
        MyBase.new()
        msData = sData
        mClassName = "ElevatorAccessGroup"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
        MyBase.new()
    End Sub

#Region " Object Properties "

    ''' <summary>
    ''' ReadOnly only marks the property for designers and property grids, and the setter still
    ''' runs. A change here raises the dirty flag but not the audit flag. VB string comparison
    ''' treats Nothing and "" as equal, so assigning "" to an unset ID counts as no change.
    ''' </summary>
    <[ReadOnly](True)> Property ElevatorAccessGroupID() As String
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

    <Category("General"), DisplayName("Description")> Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

#Region " Audit Properties "

    <Category("Audit"), [ReadOnly](True), DisplayName("Universal Serial Number"), Description("Represents the sequential increment each time this object is saved.")> Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal Value As Long)
            If msData.USN <> Value Then
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property

#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns False both when execReader reports failure and when any step throws. The ID is sent
    ''' as a quoted literal with each single quote doubled, so a'b becomes 'a''b'. Read moves to the
    ''' first row before LoadObject fills this instance. The access-level rows then go into the
    ''' collection obtained through its lazy getter.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Dim DO_ElevatorAccessGroup As DAC
        Try
            DO_ElevatorAccessGroup = New DAC
            If DO_ElevatorAccessGroup.execReader("exec usp_ElevatorAccessGroup_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                DO_ElevatorAccessGroup.LoadSchema()
                DO_ElevatorAccessGroup.mdataReader.Read()
                DO_ElevatorAccessGroup.LoadObject(Me)
                DO_ElevatorAccessGroup.LoadCollection(Me.ElevatorAccessGroupAccessLevelCollection, New cElevatorAccessGroupAccessLevel, True)
            Else
                Return False
            End If
            DO_ElevatorAccessGroup = Nothing
        Catch oError As Exception
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Assigns through the property, so a new 36-character GUID string marks the object dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ElevatorAccessGroupID = Guid.NewGuid.ToString
    End Sub

    Public Overrides Function ParamString() As String

        ' Reads the backing record directly, passing ID, Description and USN in that fixed order.
        Return CleanDataString(msData.ElevatorAccessGroupID, msData.Description, msData.USN
        )

    End Function

    Public Overrides Function PrimaryKeyString() As String

        If ElevatorAccessGroupID Is Nothing Then
            Return ""
        Else
            Return ElevatorAccessGroupID.ToString
        End If

    End Function

#End Region

    Public mElevatorAccessGroupAccessLevelCollection As ElevatorAccessGroupAccessLevelCollection

    <XmlArrayItem("ElevatorAccessGroupAccessLevel", GetType(cElevatorAccessGroupAccessLevel))>
    Public Property ElevatorAccessGroupAccessLevelCollection() As ElevatorAccessGroupAccessLevelCollection
        Get
            ' Creating on demand keeps the getter from returning Nothing, even after the setter
            ' was given Nothing.
            If mElevatorAccessGroupAccessLevelCollection Is Nothing Then
                mElevatorAccessGroupAccessLevelCollection = New ElevatorAccessGroupAccessLevelCollection
            End If
            Return mElevatorAccessGroupAccessLevelCollection
        End Get
        Set(ByVal Value As ElevatorAccessGroupAccessLevelCollection)
            mElevatorAccessGroupAccessLevelCollection = Value
        End Set
    End Property

End Class
