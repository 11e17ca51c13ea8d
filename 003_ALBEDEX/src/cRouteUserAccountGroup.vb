''' <summary>
''' A record linking a route ID to a user account group ID, using the same data structure and
''' dirty-flag pattern as the route object. Two extra properties, UIAction and UINewItem, write
''' straight into the data without touching the dirty flag and are left out of ParamString.
''' GetByKeyWithChildren loads only this record's own row. The key methods supply the record's GUID
''' key text and a new key.
''' </summary>
<Serializable()> Public Class cRouteUserAccountGroup
    Inherits ObjectBase

    Private msData As sRouteUserAccountGroup

    Public Sub New()

        msData = New sRouteUserAccountGroup

        Me.mClassName = "RouteUserAccountGroup"

    End Sub

    Sub New(ByVal sData As sRouteUserAccountGroup)

        msData = sData
        Me.mClassName = "RouteUserAccountGroup"

    End Sub

    Sub New(ByVal reader As IDataReader)

        MyBase.New()

    End Sub

#Region " DB Fields "

    Public Property RouteUserAccountGroupID() As String
        Get
            RouteUserAccountGroupID = msData.RouteUserAccountGroupID
        End Get
        Set(ByVal Value As String)
            If Not (msData.RouteUserAccountGroupID = Value) Then
                msData.RouteUserAccountGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property RouteID() As String
        Get
            RouteID = msData.RouteID
        End Get
        Set(ByVal Value As String)
            If Not (msData.RouteID = Value) Then
                msData.RouteID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UserAccountGroupID() As String
        Get
            UserAccountGroupID = msData.UserAccountGroupID
        End Get
        Set(ByVal Value As String)
            If Not (msData.UserAccountGroupID = Value) Then
                msData.UserAccountGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property


    Public Enum enumUIAction
        None
        Add
        Remove
    End Enum

    ''' <summary>
    ''' The action is stored as an Integer. CType converts it back without any range check, so a
    ''' stored value outside 0 to 2 reads back as an undefined enum value.
    ''' </summary>
    Public Property UIAction() As enumUIAction
        Get
            UIAction = CType(msData.UIAction, enumUIAction)
        End Get
        Set(ByVal Value As enumUIAction)
            ' Unlike the key fields, this setter neither compares values nor sets the dirty flag,
            ' so changing the action alone does not make the record dirty.
            msData.UIAction = CInt(Value)
        End Set
    End Property

    Public Property UINewItem() As Boolean
        Get
            UINewItem = msData.UINewItem
        End Get
        Set(ByVal Value As Boolean)
            msData.UINewItem = Value
        End Set
    End Property
#End Region

    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean

        Try
            Dim oDac As New DAC
            With oDac
                ' Quotes in the ID are doubled so the value stays inside the SQL literal. Only
                ' this record's row is loaded; no collections follow.
                If Not .execReader("exec usp_RouteUserAccountGroup_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'") Then
                    Return False
                End If
                oDac.LoadSchema()
                .mdataReader.Read()
                .LoadObject(Me)
            End With
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    Public Overrides Function ParamString() As String

        ' Only the three ID fields are sent. The UI state properties are kept in msData but are
        ' not part of this string.
        ParamString = CleanDataString(New Object() {msData.RouteUserAccountGroupID, msData.RouteID, msData.UserAccountGroupID})

    End Function

    Public Overrides Function PrimaryKeyString() As String

        ' A Nothing key returns "" rather than Nothing.
        Return If(RouteUserAccountGroupID Is Nothing, "", RouteUserAccountGroupID.ToString)

    End Function

    Public Overrides Sub NewPrimaryKey()

        ' Assigns through the property, so a new GUID differing from the current key sets the
        ' dirty flag.
        RouteUserAccountGroupID = System.Guid.NewGuid.ToString

    End Sub

End Class
