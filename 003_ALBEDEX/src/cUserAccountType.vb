' Holds a user account type (a type value and its ID) together with the user accounts loaded under
' it. The scalar setters set the inherited dirty flag only on a real change. The account
' collection is created empty on first read, so the property never returns Nothing.
' GetByKeyWithChildren loads the type's own row and then fills that collection from the same
' reader, and NewPrimaryKey assigns a GUID to UserAccountTypeID.
Imports System
Imports System.Data
Imports System.Data.OleDb


<Serializable()> _
Public Class cUserAccountType
    Inherits ObjectBase

    Private msData As sUserAccountType
    
    ''' <summary>
    ''' Public field behind UserAccountCollection. It stays Nothing until the property or a load
    ''' first touches it.
    ''' </summary>
    Public mUserAccountCollection As UserAccountCollection

    Public Sub New()
        msData = New sUserAccountType
        mClassName = "UserAccountType"
    End Sub

    Public Sub New(ByVal sData As sUserAccountType)
        msData = sData
        mClassName = "UserAccountType"
    End Sub

    Public Sub New(ByVal reader As IDataReader)

    End Sub

    <Xml.Serialization.XmlArrayItem("UserAccount", GetType(cUserAccount))> _
    Public Property UserAccountCollection() As UserAccountCollection
        Get
            ' An assignment of Nothing through the setter is replaced by a new empty collection on
            ' the next read.
            If mUserAccountCollection Is Nothing Then
                mUserAccountCollection = New UserAccountCollection
            End If
            Return mUserAccountCollection
        End Get
        Set (ByVal Value As UserAccountCollection)
            mUserAccountCollection = Value
        End Set
    End Property

    Public Property UserAccountType() As String
        Get
            Return msData.UserAccountType
        End Get
        Set
            ' Under VB string comparison, replacing Nothing with "" is not a change, so both the
            ' value and the dirty flag stay as they were.
            If msData.UserAccountType <> Value Then
                msData.UserAccountType = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property UserAccountTypeID() As String
        Get
            Return msData.UserAccountTypeID
        End Get
        Set
            If msData.UserAccountTypeID <> Value Then
                msData.UserAccountTypeID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads the type and its accounts for the key. It returns False when the procedure call fails
    ''' or anything throws, and True otherwise.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDac As New DAC
            If (Not oDac.execReader("exec usp_UserAccountType_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "")) Then
                Return False
            Else
                oDac.LoadSchema()
                oDac.mdataReader.Read()
                oDac.LoadObject(Me)

                ' Going through the property guarantees a collection exists before the loader
                ' fills it. A new empty cUserAccount is passed along with it.
                oDac.LoadCollection(Me.UserAccountCollection, New cUserAccount, True)

            End If

            oDac = Nothing
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    
    Public Overrides Function ParamString() As String
        ' Unlike the other classes in this group, the key comes second here: the type value is
        ' passed first and the ID after it.
        Return CleanDataString(New Object() { _
            msData.UserAccountType, _
            msData.UserAccountTypeID _
            })
    End Function

    Public Overrides Function PrimaryKeyString() As String
        If UserAccountTypeID Is Nothing Then
            Return ""
        Else
            Return UserAccountTypeID.ToString
        End If
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' Because the assignment uses the property setter, the new GUID key also sets the dirty
        ' flag.
        UserAccountTypeID = Guid.NewGuid.ToString
    End Sub

End Class
