' Represents one link between a user account group and an access group, keyed by its own ID and
' carrying the two IDs it joins. The key and link setters set the inherited dirty flag only on a
' real change. The UI action and new-item flags are stored without touching that flag and are left
' out of ParamString. GetByKeyWithChildren runs one stored procedure and loads only this record,
' and NewPrimaryKey gives the link a GUID key.
Imports System
Imports System.Data
Imports System.Data.OleDb


<Serializable()> _
Public Class cUserAccountGroupAccessGroup
    Inherits ObjectBase

    Private msData As sUserAccountGroupAccessGroup

    ''' <summary>
    ''' Pending edit for this link, either Add or Remove. An unset field holds 0, which is None.
    ''' </summary>
    Public Enum enumUIAction As Integer
        None = 0
        Add = 1
        Remove = 2
    End Enum

    Public Sub New()
        msData = New sUserAccountGroupAccessGroup
        mClassName = "UserAccountGroupAccessGroup"
    End Sub

    Public Sub New(ByVal sData As sUserAccountGroupAccessGroup)
        msData = sData
        mClassName = "UserAccountGroupAccessGroup"
    End Sub

    Public Sub New(ByVal reader As IDataReader)

    End Sub
    
    Public Property UserAccountGroupAccessGroupID() As String
        Get
            Return msData.UserAccountGroupAccessGroupID
        End Get
        Set
            ' Nothing and "" compare equal here, so switching between the two leaves the stored ID
            ' and the dirty flag unchanged.
            If msData.UserAccountGroupAccessGroupID <> Value Then
                msData.UserAccountGroupAccessGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property AccessGroupID() As String
        Get
            Return msData.AccessGroupID
        End Get
        Set
            If msData.AccessGroupID <> Value Then
                msData.AccessGroupID = Value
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
            ' There is no dirty check here, so changing only the pending action does not mark the
            ' record as needing a save.
            msData.UIAction = Value
        End Set
    End Property

    Public Property UINewItem() As Boolean
        Get
            Return msData.UINewItem
        End Get
        Set
            msData.UINewItem = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same load sequence as the group class but has no child collections to fill. It
    ''' returns False on an execReader failure or on any exception.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDac As New DAC
            ' Single quotes in the key are doubled before the key is placed inside the quoted
            ' literal.
            If (Not oDac.execReader("exec usp_UserAccountGroupAccessGroup_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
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
        ' Only the three ID values are passed on; UIAction and UINewItem are not included.
        Return CleanDataString(New Object() { _
            msData.UserAccountGroupAccessGroupID, _
            msData.AccessGroupID, _
            msData.UserAccountGroupID _
            })
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' A key of Nothing is returned as an empty string.
        If UserAccountGroupAccessGroupID Is Nothing Then
            Return ""
        Else
            Return UserAccountGroupAccessGroupID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        UserAccountGroupAccessGroupID = Guid.NewGuid.ToString
    End Sub

End Class
