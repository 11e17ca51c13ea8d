#Region " ControlstationFilterMessageTypeBase Structure Definition "

#Region " Imports "
Imports System
Imports System.Data.SqlClient
#End Region

<Serializable()> _
Public Structure sFilterMessageType

    Public FilterMessageTypeID As String
    Public FilterID As String
    ''' <summary>
    ''' MessageType is an Integer code. Nothing here prevents two rows with the same FilterID and
    ''' MessageType.
    ''' </summary>
    Public MessageType As Integer
    Public RequireAck As Boolean
    Public RecordingOption As Integer
    Public UIAction As Integer 'This will be a per instance item and won't be sent with ParamString.
    Public UINewItem As Boolean
End Structure
#End Region
