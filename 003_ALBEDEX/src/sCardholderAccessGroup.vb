#Region " CardholderTypeAccessGroupBase Structure Definition "

#Region " Imports "

Imports System
#End Region

''' <summary>
''' Link row pairing one CardHolderID with one AccessGroupID under its own ID.
''' </summary>
<Serializable()> _
Public Structure sCardholderAccessGroup

    Public CardHolderAccessGroupID As String
    Public CardHolderID As String
    Public AccessGroupID As String
    Public USN As Long
    ' This will be a per instance item and won't be sent with ParamString. It will serve to
    ' allow code to act on the next group to be added to the list. In Whosonfirst.
    Public UIAction As Integer
    Public UINewItem As Boolean

End Structure
#End Region
