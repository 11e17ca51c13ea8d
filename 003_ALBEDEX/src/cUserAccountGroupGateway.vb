' Represents one link between a user account group and a gateway: its own key, the gateway ID and
' the group ID. The setters for those three set the inherited dirty flag only when the text
' changes, while UIAction and UINewItem are kept in the same data structure without affecting that
' flag. GetByKeyWithChildren loads only this single record from a stored procedure. ParamString
' hands the three IDs to the base class, and NewPrimaryKey assigns a GUID key.
Imports System
Imports System.Data
Imports System.Data.OleDb


<Serializable()> _
Public Class cUserAccountGroupGateway
    Inherits ObjectBase

    Private msData As sUserAccountGroupGateway

    ''' <summary>
    ''' Marks a gateway link as pending Add or Remove. An untouched field reads as None, because its
    ''' underlying value is 0.
    ''' </summary>
    Public Enum enumUIAction As Integer
        None = 0
        Add = 1
        Remove = 2
    End Enum

    Public Sub New()
        msData = New sUserAccountGroupGateway
        mClassName = "UserAccountGroupGateway"
    End Sub

    Public Sub New(ByVal sData As sUserAccountGroupGateway)
        msData = sData
        mClassName = "UserAccountGroupGateway"
    End Sub

    Public Sub New(ByVal reader As IDataReader)

    End Sub
    
    Public Property UserAccountGroupGatewayID() As String
        Get
            Return msData.UserAccountGroupGatewayID
        End Get
        Set
            ' The comparison uses VB string rules, so a change between Nothing and "" is not
            ' treated as an edit.
            If msData.UserAccountGroupGatewayID <> Value Then
                msData.UserAccountGroupGatewayID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property GatewayID() As String
        Get
            Return msData.GatewayID
        End Get
        Set
            If msData.GatewayID <> Value Then
                msData.GatewayID = Value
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
            ' Stored directly, without a dirty check; setting only this value or UINewItem leaves
            ' the record clean.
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
    ''' Returns False when the procedure call fails or anything throws. Otherwise it loads this
    ''' link's fields from the first row and returns True.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDac As New DAC
            ' Each single quote in the key is doubled, so that the key stays inside the
            ' single-quoted argument of the exec text.
            If (Not oDac.execReader("exec usp_UserAccountGroupGateway_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                Return False
            Else
                oDac.LoadSchema()
                ' This Read moves the reader from before the first row onto the row that
                ' LoadObject then uses.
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
        ' Reads the backing fields directly in the order key, gateway, group; the UI fields are
        ' not part of the output.
        Return CleanDataString(New Object() { _
            msData.UserAccountGroupGatewayID, _
            msData.GatewayID, _
            msData.UserAccountGroupID _
            })
    End Function

    Public Overrides Function PrimaryKeyString() As String
        If UserAccountGroupGatewayID Is Nothing Then
            Return ""
        Else
            Return UserAccountGroupGatewayID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' The new key goes through the property setter, so the record is also marked dirty.
        UserAccountGroupGatewayID = Guid.NewGuid.ToString
    End Sub

End Class
