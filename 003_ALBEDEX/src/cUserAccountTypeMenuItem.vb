' Represents one menu entry for a user account type: its own key, the type, the menu item name and
' an Enabled flag. The setters write into a private data structure and set the inherited dirty
' flag only when a value actually changes. GetByKeyWithChildren fills the object from a single row
' returned by a stored procedure. ParamString passes all four values on, and NewPrimaryKey gives
' the entry a GUID key.
Imports System
Imports System.Data
Imports System.Data.OleDb


<Serializable()> _
Public Class cUserAccountTypeMenuItem
    Inherits ObjectBase

    Private msData As sUserAccountTypeMenuItem

    Public Sub New()
        msData = New sUserAccountTypeMenuItem
        mClassName = "UserAccountTypeMenuItem"
    End Sub

    Public Sub New(ByVal sData As sUserAccountTypeMenuItem)
        msData = sData
        mClassName = "UserAccountTypeMenuItem"
    End Sub

    Public Sub New(ByVal reader As IDataReader)

    End Sub
    
    Public Property UserAccountTypeMenuItemID() As String
        Get
            Return msData.UserAccountTypeMenuItemID
        End Get
        Set
            If msData.UserAccountTypeMenuItemID <> Value Then
                msData.UserAccountTypeMenuItemID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UserAccountType() As String
        Get
            Return msData.UserAccountType
        End Get
        Set
            ' This holds the type value as text. As with the other string setters, Nothing and ""
            ' are treated as the same value.
            If msData.UserAccountType <> Value Then
                msData.UserAccountType = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property MenuItemName() As String
        Get
            Return msData.MenuItemName
        End Get
        Set
            If msData.MenuItemName <> Value Then
                msData.MenuItemName = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set
            ' A new object starts with Enabled False, so setting False there does not mark it
            ' dirty, while setting True does.
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads only this menu entry and has no children to fill. It returns False on a failed
    ''' procedure call or on any exception.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDac As New DAC
            ' Single quotes in the key are doubled so that the key stays one quoted argument in
            ' the exec text.
            If (Not oDac.execReader("exec usp_UserAccountTypeMenuItem_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                Return False
            Else
                oDac.LoadSchema()
                ' The reader is first moved onto its first row so that LoadObject has the entry's
                ' row in front of it.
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
        ' Sends key, type, name and the Boolean Enabled flag, in that order, to the inherited
        ' CleanDataString, which receives them as objects.
        Return CleanDataString(New Object() { _
            msData.UserAccountTypeMenuItemID, _
            msData.UserAccountType, _
            msData.MenuItemName, _
            msData.Enabled _
            })
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Returns "" when no key has been set, so callers can test for an empty string instead of
        ' Nothing.
        If UserAccountTypeMenuItemID Is Nothing Then
            Return ""
        Else
            Return UserAccountTypeMenuItemID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        UserAccountTypeMenuItemID = Guid.NewGuid.ToString
    End Sub

End Class
