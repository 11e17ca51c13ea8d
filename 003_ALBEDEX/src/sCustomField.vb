' Holds a custom field's ID, description and Integer number as a serializable value type.
#Region " CustomFieldBase Structure Definition "
#Region " Imports "

#End Region

<Serializable()> _
Public Structure sCustomField

#Region " sCustomField Class Defauult Values "

    Public CustomFieldID As String
    Public Description As String
    Public CustomFieldNumber As Integer

#End Region

End Structure
#End Region ' CustomFieldBase Structure Definition
