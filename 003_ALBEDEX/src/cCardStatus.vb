' Wraps one card-status record for data binding, XML serialization and property-grid editing, with
' its credentials as a child collection. Every scalar value lives in one msData structure: the
' property getters read it, and the setters write it and raise change flags. Dirty, audit and
' download each track a different set of properties. GetByKeyWithChildren fills the record and its
' credentials from one stored-procedure call. ParamString, PrimaryKeyString and NewPrimaryKey
' supply the values that ObjectBase-level persistence works from, and DynamicDisabler lets the
' grid hide the advanced audit field.
Imports System
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports ZenreRix
Imports System.Xml.Serialization

<Serializable()> _
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
<ApplicationDeveloper("Sam Q. Sample", "Northwind Software Works")> _
Public Class cCardStatus
    Inherits ObjectBase
    ''' <summary>
    ''' Single backing store for every scalar property; ParamString reads these fields directly
    ''' rather than through the properties, so it sees exactly what the setters stored.
    ''' </summary>
    Dim msData As sCardStatus
    ''' <summary>
    ''' Public, so code that reads the field directly can get Nothing, whereas the
    ''' CredentialCollection property never returns Nothing.
    ''' </summary>
    Public mCredentialCollection As CredentialCollection

    Public Sub New()
        msData = New sCardStatus
        Me.mClassName = "CardStatus"
    End Sub

    Public Sub New(ByVal sData As sCardStatus)
        msData = sData
        Me.mClassName = "CardStatus"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
    End Sub
    <XmlArrayItem("Credential", GetType(cCredential))> _
    Public Property CredentialCollection() As CredentialCollection
        Get
            ' Lazy creation lets GetByKeyWithChildren and serializers add to the collection
            ' without a prior Nothing check.
            If Me.mCredentialCollection Is Nothing Then
                Me.mCredentialCollection = New CredentialCollection
            End If
            Return Me.mCredentialCollection
        End Get
        Set(ByVal value As CredentialCollection)
            Me.mCredentialCollection = value
        End Set
    End Property
    <System.ComponentModel.ReadOnly(True)> _
    Public Property CardStatusID As String
        Get
            Return msData.CardStatusID
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so assigning "" to a record
            ' whose ID is Nothing leaves the flags untouched.
            If msData.CardStatusID <> Value Then
                msData.CardStatusID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <Category("General"), DisplayName("Description")> _
    Public Property Description As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property
    <Category("General"), DisplayName("Active")> _
    Public Property IsActive As Boolean
        Get
            Return msData.IsActive
        End Get
        Set(ByVal Value As Boolean)
            If msData.IsActive <> Value Then
                msData.IsActive = Value
                mbDirty = True
                ' IsActive and IsSecondCredential are the only properties here that set
                ' mbDownload; only IsSecondCredential and USN also set mbAudit.
                mbDownload = True
            End If
        End Set
    End Property
    <Category("General"), DisplayName("Is Second Credential")> _
    Public Property IsSecondCredential As Boolean
        Get
            Return msData.IsSecondCredential
        End Get
        Set(ByVal Value As Boolean)
            If msData.IsSecondCredential <> Value Then
                msData.IsSecondCredential = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property
    <Category("Audit")> _
    <System.ComponentModel.ReadOnly(True)> _
    <DisplayName("Universal Serial Number")> _
    <AdvancedPropertyAttribute(True)> _
    <Description("Represents the sequential increment each time this object is saved.")> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property USN As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal value As Long)
            If msData.USN <> value Then
                mbAudit = True
                msData.USN = value
                mbDirty = True
            End If
        End Set
    End Property

    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim loDac As New DAC

            ' Doubling each single quote keeps the ID inside the T-SQL string literal, e.g. O'Neil
            ' is sent as 'O''Neil'.
            If loDac.execReader("exec usp_CardStatus_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                loDac.LoadSchema()
                ' The first row is the card-status record itself, so the reader must be advanced
                ' onto it before LoadObject copies columns into this object.
                loDac.mdataReader.Read()
                loDac.LoadObject(Me)
                ' Child credentials are read after the parent row and added to the lazily created
                ' collection.
                loDac.LoadCollection(Me.CredentialCollection, New cCredential, True)

            Else
                Return False
            End If
            loDac = Nothing
        Catch ex As Exception
            ' Any failure during the query or loading is reported only as False, with no exception
            ' reaching the caller.
            Return False
        End Try
        Return True
    End Function
    Public Overrides Function ParamString() As String
        ' Values are positional, so the order here must stay aligned with whatever consumes this
        ' string; adding a field shifts every later position.
        Dim lsaAttributes() As Object = _
            {msData.CardStatusID, _
             msData.Description, _
             msData.IsActive, _
             msData.IsSecondCredential, _
             msData.USN}
        Return ObjectBase.CleanDataString(lsaAttributes)
    End Function
    Public Overrides Function PrimaryKeyString() As String
        ' A new, unkeyed object reports an empty key instead of throwing on ToString.
        If Me.CardStatusID Is Nothing Then
            Return ""
        End If
        Return Me.CardStatusID.ToString
    End Function
    Public Overrides Sub NewPrimaryKey()
        ' Assignment goes through the property setter, so a fresh GUID, which differs from the
        ' current key, marks the object dirty.
        CardStatusID = System.Guid.NewGuid.ToString
    End Sub
    ''' <summary>Set by the host to show the advanced properties.</summary>
    Public mbAdvanced As Boolean = False

    ''' <summary>Grid callback: advanced properties show only in advanced mode.</summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' Named by the USN property's PropertyAttributesProvider; non-advanced properties are left
        ' exactly as they were.
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
    End Sub

End Class
