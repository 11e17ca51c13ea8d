' Holds a cost center's ID and description, which sCardHolder refers to by CostCenterID.
#Region " CostCenterBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sCostCenter

    Public CostCenterID As String
    Public Description As String

End Structure
#End Region
