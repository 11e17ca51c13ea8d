' Holds a filter's ID and its description, in the field spelled Descripton.
#Region " ControlstationFilterBase Structure Definition "

Imports System
<Serializable()> _
Public Structure sFilter

    Public FilterID As String
    Public Descripton As String

End Structure
#End Region
