' Holds one company's data in an sCompany structure and exposes it through properties whose
' setters mark the object dirty. GetByKeyWithChildren fills the object and its department
' collection from a stored procedure through DAC. The overrides give ObjectBase the parameter
' string, the key and new-key values.
Imports System.Data.SqlClient
Imports System.Xml.Serialization

<Serializable()> Public Class cCompany
Inherits ObjectBase

Private msData As sCompany

Sub New()
msData = New sCompany
mClassName = "Company"
End Sub

Sub New(ByVal sData As sCompany)
msData = sData
mClassName = "Company"
End Sub

Sub New(ByVal reader As IDataReader)
End Sub

Public mDepartmentCollection As DepartmentCollection

'--- collections

<XmlArrayItem("Department", GetType(cDepartment))> _
Public Property DepartmentCollection() As DepartmentCollection
Get
' The collection is created on first access, so the getter never returns Nothing.
If mDepartmentCollection Is Nothing Then
	mDepartmentCollection = New DepartmentCollection()
End If

Return mDepartmentCollection
End Get
Set(ByVal value As DepartmentCollection)
mDepartmentCollection = value
End Set
End Property

'--- members
<System.ComponentModel.ReadOnly(True)> Public Property CompanyID() As String
Get
Return msData.CompanyID
End Get
Set(ByVal value As String)
' An unchanged value exits early, so mbDirty is set only on a real change.
If msData.CompanyID = value Then Exit Property
msData.CompanyID = value
mbDirty = True
End Set
End Property

Public Property Description() As String
Get
Return msData.Description
End Get
Set(ByVal value As String)
If msData.Description = value Then Exit Property
msData.Description = value
mbDirty = True
End Set
End Property

'--- access methods

Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
Try
Dim dac As New DAC

With dac
	' Single quotes are doubled so the ID stays inside the SQL literal, for example O'Neil becomes
	' O''Neil.
	If .execReader("exec usp_Company_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") = True Then
		.LoadSchema()
		.mdataReader.Read()
		.LoadObject(Me)

		'--- Get Collections
		.LoadCollection(Me.DepartmentCollection, New cDepartment, True)
	Else
		Return False
	End If
End With
Catch ex As Exception
' Any exception returns False instead of propagating.
Return False
End Try
Return True
End Function

Public Overrides Function ParamString() As String
Return CleanDataString(New Object() {msData.CompanyID, msData.Description})
End Function

Public Overrides Function PrimaryKeyString() As String
' With no key assigned yet, an empty string is returned.
If CompanyID Is Nothing Then
Return ""
Else
Return CompanyID.ToString
End If
End Function

Public Overrides Sub NewPrimaryKey()
' Setting the key through the property marks the object dirty.
CompanyID = System.Guid.NewGuid.ToString
End Sub

End Class
