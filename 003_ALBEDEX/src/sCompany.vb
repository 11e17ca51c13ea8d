' Holds a company's ID and description; sDepartment refers to it through CompanyID.
#Region " CompanyBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sCompany

    Public CompanyID As String
    Public Description As String

End Structure
#End Region
