' Holds a department's ID, description and owning CompanyID, the key field name sCompany uses.
#Region " DepartmentBase Structure Definition "
#Region " Imports "

#End Region

<Serializable()> _
Public Structure sDepartment

#Region " sDepartment Class Defauult Values "

    Public DepartmentID As String
    Public CompanyID As String
    Public Description As String

#End Region

End Structure
#End Region ' DepartmentBase Structure Definition
