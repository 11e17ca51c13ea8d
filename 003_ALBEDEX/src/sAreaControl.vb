#Region " AreaControlBase Structure Definition "

Imports System
''' <summary>
''' Nothing in this record keeps Occupancy_Count within Occupancy_Max.
''' </summary>
<Serializable()> _
Public Structure sAreaControl

    Public AreaControlID As String
    Public SPMID As String
    Public Enabled As Boolean
    Public Description As String
    Public Enable_Multi As Boolean
    Public Enable_Occupancy As Boolean
    Public Occupancy_Count As Integer
    Public Occupancy_Up As Integer
    Public Occupancy_Down As Integer
    Public AreaControlNumber As Integer
    Public Occupancy_Max As Integer

    Public USN As Long

    ''' <summary>
    ''' Enable_Airlock and Enable_AirlockOneDoor are separate flags, and this record allows both to
    ''' be True at once.
    ''' </summary>
    Public Enable_Airlock As Boolean 'This is the builtin airlock that only includes two physical doors plus a mantrap handled by the xr-350.
    Public Enable_AirlockOneDoor As Boolean
End Structure
#End Region
