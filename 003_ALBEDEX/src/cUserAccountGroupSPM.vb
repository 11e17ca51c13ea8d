' Represents one link between a user account group and an SPM record, keyed by its own ID and
' holding the SPM ID and the group ID. Changes to those IDs set the inherited dirty flag only when
' the value really differs. The UI action and new-item flags are stored alongside them without
' affecting that flag. GetByKeyWithChildren loads this record alone through a stored procedure,
' and NewPrimaryKey gives it a GUID key.
Imports System
Imports System.Data
Imports System.Data.OleDb


<Serializable()> _
Public Class cUserAccountGroupSPM
    Inherits ObjectBase

    Private msData As sUserAccountGroupSPM

    ''' <summary>
    ''' Pending UI edit for the link. Because the underlying value of None is 0, a freshly created
    ''' link starts as None.
    ''' </summary>
    Public Enum enumUIAction As Integer
        None = 0
        Add = 1
        Remove = 2
    End Enum

    Public Sub New()
        msData = New sUserAccountGroupSPM
        mClassName = "UserAccountGroupSPM"
    End Sub

    Public Sub New(ByVal sData As sUserAccountGroupSPM)
        msData = sData
        mClassName = "UserAccountGroupSPM"
    End Sub

    Public Sub New(ByVal reader As IDataReader)

    End Sub
    
    Public Property UserAccountGroupSPMID() As String
        Get
            Return msData.UserAccountGroupSPMID
        End Get
        Set
            If msData.UserAccountGroupSPMID <> Value Then
                msData.UserAccountGroupSPMID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property SPMID() As String
        Get
            Return msData.SPMID
        End Get
        Set
            ' Since Nothing and "" count as equal here, clearing an SPM ID that was never set does
            ' not mark the record dirty.
            If msData.SPMID <> Value Then
                msData.SPMID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UserAccountGroupID() As String
        Get
            Return msData.UserAccountGroupID
        End Get
        Set
            If msData.UserAccountGroupID <> Value Then
                msData.UserAccountGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UIAction() As enumUIAction
        Get
            Return msData.UIAction
        End Get
        Set
            msData.UIAction = Value
        End Set
    End Property

    ''' <summary>
    ''' Like UIAction, this flag bypasses the dirty flag and is absent from ParamString.
    ''' </summary>
    Public Property UINewItem() As Boolean
        Get
            Return msData.UINewItem
        End Get
        Set
            msData.UINewItem = Value
        End Set
    End Property

    ''' <summary>
    ''' There are no child collections to load. Success means the procedure call worked and
    ''' LoadObject ran without throwing.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDac As New DAC
            ' The ID is quoted after its single quotes are doubled; for example, x'y becomes
            ' 'x''y' in the exec text.
            If (Not oDac.execReader("exec usp_UserAccountGroupSPM_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                Return False
            Else
                oDac.LoadSchema()
                oDac.mdataReader.Read()
                oDac.LoadObject(Me)

            End If

            oDac = Nothing
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Public Overrides Function ParamString() As String
        ' Passes the key, the SPM ID and the group ID, in that order, straight from the backing
        ' structure.
        Return CleanDataString(New Object() { _
            msData.UserAccountGroupSPMID, _
            msData.SPMID, _
            msData.UserAccountGroupID _
            })
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Callers get "" for a missing key, never Nothing.
        If UserAccountGroupSPMID Is Nothing Then
            Return ""
        Else
            Return UserAccountGroupSPMID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        UserAccountGroupSPMID = Guid.NewGuid.ToString
    End Sub

End Class
