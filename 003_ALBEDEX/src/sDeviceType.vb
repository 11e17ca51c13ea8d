' Holds one device type's alarm presentation settings as a serializable value type: a priority,
' sound file names with repeat counts, Boolean display and handling options, and references to
' text, audio and CCTV instructions.
#Region " sDeviceType Class Declaration "

Imports System
Imports System.Data.SqlClient

<Serializable()> _
Public Structure sDeviceType

#Region " sDeviceType Class Defauult Values "

    Public DeviceTypeID As String
    Public Description As String
    Public Priority As Integer
    ''' <summary>
    ''' Sound file names and repeat counts come in four matching pairs: Alarm, Trouble, Masked and
    ''' Clear.
    ''' </summary>
    Public AlarmSndFileName As String
    Public TroubleSndFileName As String
    Public MaskedSndFileName As String
    Public ClearSndFileName As String
    Public AlarmSndRepeat As Integer
    Public TroubleSndRepeat As Integer
    Public MaskedSndRepeat As Integer
    Public ClearSndRepeat As Integer
    Public DeviceNumber As Integer
    ''' <summary>
    ''' Eleven Options_ Booleans follow; Options_RequirePassword sits apart from the others, next to
    ''' Password_Confirm.
    ''' </summary>
    Public Options_Display As Boolean
    Public Options_Print As Boolean
    Public Options_TopMost As Boolean
    Public Options_ShowMap As Boolean
    Public Options_ShowVideo As Boolean
    Public Options_ShowCard As Boolean
    Public Options_MustMarkProgress As Boolean
    Public Options_MustConfirm As Boolean
    Public Options_RequireNotes As Boolean
    Public Options_DoNotDelete As Boolean
    Public TextInstructionsID As String
    Public AudioInstructionsSndFileName As String
    Public CCTVInstructionsID As String
    Public Password_Confirm As String
    Public Options_RequirePassword As Boolean

#End Region ' sDeviceType Class Defauult Values 

End Structure

#End Region ' sDeviceType Class Declaration
