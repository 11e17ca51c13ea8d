' Holds a user group (a key, a description and a numeric group number) together with the card
' holders loaded under it. The setters change the private data structure and set the inherited
' dirty flag only when the value differs. The card holder collection is created empty on first
' read. GetByKeyWithChildren loads the group's row and then its card holders from the same reader,
' and NewPrimaryKey assigns a GUID key.
Imports System
Imports System.Data
Imports System.Data.OleDb


<Serializable()> _
Public Class cUserGroup
    Inherits ObjectBase

    Private msData As sUserGroup
    
    ''' <summary>
    ''' Backing field for CardHolderCollection. Reading it directly can give Nothing, while reading
    ''' the property cannot.
    ''' </summary>
    Public mCardHolderCollection As CardHolderCollection

    Public Sub New()
        msData = New sUserGroup
        mClassName = "UserGroup"
    End Sub

    Public Sub New(ByVal sData As sUserGroup)
        msData = sData
        mClassName = "UserGroup"
    End Sub

    Public Sub New(ByVal reader As IDataReader)

    End Sub

    <Xml.Serialization.XmlArrayItem("CardHolder", GetType(cCardHolder))> _
    Public Property CardHolderCollection() As CardHolderCollection
        Get
            ' Lazy creation means a load or a caller always finds a collection, even before any
            ' card holders exist.
            If mCardHolderCollection Is Nothing Then
                mCardHolderCollection = New CardHolderCollection
            End If
            Return mCardHolderCollection
        End Get
        Set (ByVal Value As CardHolderCollection)
            mCardHolderCollection = Value
        End Set
    End Property

    Public Property UserGroupID() As String
        Get
            Return msData.UserGroupID
        End Get
        Set
            If msData.UserGroupID <> Value Then
                msData.UserGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UserGroupNumber() As Integer
        Get
            Return msData.UserGroupNumber
        End Get
        Set
            ' A fresh group's number is 0, so assigning 0 to it does not mark it dirty, while
            ' assigning 5 does.
            If msData.UserGroupNumber <> Value Then
                msData.UserGroupNumber = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fills the group from the first row and then the card holder collection. It returns False
    ''' only when the procedure call fails or something throws.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDac As New DAC
            ' The key is embedded in the exec text with each single quote doubled.
            If (Not oDac.execReader("exec usp_UserGroup_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                Return False
            Else
                oDac.LoadSchema()
                oDac.mdataReader.Read()
                oDac.LoadObject(Me)

                ' Reaching the collection through its property creates it first if needed, and a
                ' new empty cCardHolder is passed along with it.
                oDac.LoadCollection(Me.CardHolderCollection, New cCardHolder, True)

            End If

            oDac = Nothing
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    
    Public Overrides Function ParamString() As String
        ' Key, description and the integer group number are passed in that order, read from the
        ' backing structure rather than from the properties.
        Return CleanDataString(New Object() { _
            msData.UserGroupID, _
            msData.Description, _
            msData.UserGroupNumber _
            })
    End Function

    Public Overrides Function PrimaryKeyString() As String
        If UserGroupID Is Nothing Then
            Return ""
        Else
            Return UserGroupID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' Setting the key through the property also marks the group dirty.
        UserGroupID = Guid.NewGuid.ToString
    End Sub

End Class
