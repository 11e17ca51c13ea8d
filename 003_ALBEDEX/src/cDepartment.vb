' Represents one department: an ID, a CompanyID and a description held in msData, plus an
' access-group list that is created on first use. Each setter sets mbDirty only on an actual
' change. GetByKeyWithChildren fills the record and then the access-group list from one
' stored-procedure call made through DAC. The ObjectBase overrides supply the key and the field
' values.
Imports System.Xml.Serialization

<Serializable()> _
Public Class cDepartment
    Inherits ObjectBase
#Region " Class Member Declarations "
    Private msData As sDepartment
    ''' <summary>
    ''' This field backs the AccessGroupCollection property below; the field name and the property
    ''' name differ.
    ''' </summary>
    Public mAccessLevelCollection As AccessGroupCollection

#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()
        msData = New sDepartment
        mClassName = "Department"
    End Sub 'New

    Public Sub New(ByVal sData As sDepartment)
        MyBase.New()
        msData = sData
        mClassName = "Department"
    End Sub 'New

    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub 'New

#End Region

#Region " Class Property Declarations "
    ''' <summary>
    ''' Each entry serializes as an AccessGroup element of type cAccessGroup. The getter creates the
    ''' list when the field is Nothing, so readers always get a list.
    ''' </summary>
    <XmlArrayItem("AccessGroup", GetType(cAccessGroup))> _
     Public Property AccessGroupCollection() As AccessGroupCollection
        Get
            If mAccessLevelCollection Is Nothing Then
                mAccessLevelCollection = New AccessGroupCollection
            End If
            Return mAccessLevelCollection
        End Get
        Set(ByVal Value As AccessGroupCollection)
            mAccessLevelCollection = Value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True)> _
    Public Property DepartmentID() As String
        Get
            DepartmentID = msData.DepartmentID
        End Get
        Set(ByVal Value As String)
            ' VB string <> treats Nothing and "" as equal, so assigning "" to an unset value
            ' leaves mbDirty unchanged.
            If msData.DepartmentID <> Value Then
                msData.DepartmentID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' CompanyID has no ReadOnly attribute, so unlike the key it can be edited in a property grid.
    ''' </summary>
    Public Property CompanyID() As String
        Get
            CompanyID = msData.CompanyID
        End Get
        Set(ByVal Value As String)
            If msData.CompanyID <> Value Then
                msData.CompanyID = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If
        End Set
    End Property

#End Region

#Region " Class Method Declarations "
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim dac As New DAC
            With dac
                ' Quotes in sID are doubled and Nothing becomes "", so d'1 is sent as 'd''1'. A
                ' False from execReader, or any exception, gives False.
                If .execReader("exec usp_Department_GetByKey_WithChildren '" & If(sID, "").Replace("'", "''") & "'", "", "", "", "", "") Then
                    dac.LoadSchema()
                    dac.mdataReader.Read()
                    dac.LoadObject(Me)
                    ' This runs after LoadObject, passing the lazily created list and a new
                    ' cAccessGroup instance.
                    dac.LoadCollection(Me.AccessGroupCollection, New cAccessGroup, True)
                Else
                    Return False
                End If
            End With
            dac = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function ParamString() As String
        ' Values are passed in the order ID, CompanyID, Description; the access groups are not
        ' included.
        ParamString = CleanDataString(msData.DepartmentID, msData.CompanyID, msData.Description)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Nothing maps to "", so callers always get a string back.
        If Me.DepartmentID Is Nothing Then Return "" Else Return Me.DepartmentID.ToString
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' The key is assigned through the setter, so the new GUID string also sets mbDirty.
        Me.DepartmentID = Guid.NewGuid.ToString
    End Sub

#End Region

End Class 'cDepartment
