' Represents one card format record, holding a facility code, offset, format number and raw format
' text, for editing in a property grid. Values live in an sCardFormat structure. Setters flag the
' object dirty on a real change, and the facility code, offset, format number, description, raw
' format and serial number also raise the audit flag. DynamicDisabler decides only whether the
' advanced properties appear, based on mbAdvanced. Loading uses DAC, and ParamString turns the
' structure into the save string.
Imports System.Data
Imports System.Data.SqlClient
Imports ZenreRix
Imports System.ComponentModel
Imports RenbeTra.SmartPropertyGrid

<Serializable()> _
<ApplicationDeveloper("Jordan Lee", "Northwind Labs")> _
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
Public Class cCardFormat
    Inherits ObjectBase
#Region "Declarations"
    ''' <summary>
    ''' Stays False unless a caller sets it, which keeps CardFormatID, SPMID, FormatNumber,
    ''' FormatString and USN out of the grid.
    ''' </summary>
    Public mbAdvanced As Boolean = False
    ' Property sort order
    Const sortDescription = 0
    ''' <summary>
    ''' Ranks the grid properties, with Description at 0 and the serial number last.
    ''' </summary>
    Const sortCardTypeID = 1
    Const sortCard_FC = 2
    Const sortCard_Offset = 3
    Const sortFormatNumber = 4
    Const sortFormatString = 5
    Const sortCardFormatID = 7
    Const sortSPMID = 8
    Const sortUSN = 9

    Private msData As sCardFormat
#End Region

#Region "Constructors"
    Public Sub New()
        msData = New sCardFormat
        mClassName = "CardFormat"
    End Sub
    Public Sub New(ByVal sData As sCardFormat)
        msData = sData
        mClassName = "CardFormat"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Only properties that cite DynamicDisabler can be hidden by it; the rest are not advanced and
    ''' always show.
    ''' </summary>
    <[ReadOnly](True), _
    AdvancedProperty(True), _
    PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCardFormatID)> _
    Public Property CardFormatID() As String
        Get
            Return msData.CardFormatID
        End Get
        Set(ByVal Value As String)
            If msData.CardFormatID <> Value Then
                msData.CardFormatID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <Category("General"), DisplayName("Format"), _
    PropertyOrder(sortCardTypeID), _
    PropertyFeel("list")> _
    Public Property CardTypeID() As String
        Get
            Return msData.CardTypeID
        End Get
        Set(ByVal Value As String)
            ' CardTypeID, SPMID and CardFormatID change only the dirty flag, not the audit flag.
            If msData.CardTypeID <> Value Then
                msData.CardTypeID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <[ReadOnly](True), _
    AdvancedProperty(True), _
    PropertyAttributesProvider("DynamicDisabler"), _
     PropertyOrder(sortSPMID)> _
    Public Property SPMID() As String
        Get
            Return msData.SPMID
        End Get
        Set(ByVal Value As String)
            If msData.SPMID <> Value Then
                msData.SPMID = Value
                mbDirty = True
            End If
        End Set
    End Property
    <Category("General"), DisplayName("Facility Code"), _
    PropertyOrder(sortCard_FC)> _
    Public Property Card_FC() As Integer
        Get
            Return msData.Card_FC
        End Get
        Set(ByVal Value As Integer)
            If msData.Card_FC <> Value Then
                msData.Card_FC = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <Category("General"), DisplayName("Offset"), _
    PropertyOrder(sortCard_Offset)> _
    Public Property Card_Offset() As Integer
        Get
            Return msData.Card_Offset
        End Get
        Set(ByVal Value As Integer)
            If msData.Card_Offset <> Value Then
                msData.Card_Offset = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <Category("General"), [ReadOnly](True), DisplayName("Format Number"), _
    AdvancedProperty(True), _
    PropertyAttributesProvider("DynamicDisabler"), PropertyOrder(sortFormatNumber)> _
    Public Property FormatNumber() As Integer
        Get
            Return msData.FormatNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.FormatNumber <> Value Then
                msData.FormatNumber = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <Category("General"), DisplayName("Description"), PropertyOrder(sortDescription)> _
    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <Category("General"), [ReadOnly](True), DisplayName("Raw Format"), _
    AdvancedProperty(True), _
    PropertyAttributesProvider("DynamicDisabler"), PropertyOrder(sortFormatString)> _
    Public Property FormatString() As String
        Get
            Return msData.FormatString
        End Get
        Set(ByVal Value As String)
            If msData.FormatString <> Value Then
                msData.FormatString = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <Category("Audit"), [ReadOnly](True), DisplayName("Universal Serial Number"), _
  AdvancedProperty(True), PropertyOrder(sortUSN), _
   Description("Represents the sequential increment each time this object is saved."), _
   PropertyAttributesProvider("DynamicDisabler")> _
    Public Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal Value As Long)
            If msData.USN <> Value Then
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property
#End Region

#Region "Methods - Public"
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            With New DAC
                ' Doubled quotes keep the key inside the single-quoted stored procedure argument.
                ' A False result from execReader, or any thrown exception, ends the method with
                ' False, and only the first row is loaded on success.
                If .execReader("exec usp_CardFormat_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                    .LoadSchema()
                    .mdataReader.Read()
                    .LoadObject(Me)
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Overrides Function ParamString() As String
        ' Fields go out in structure order, which differs from the grid order set by the sort
        ' constants.
        Return MyBase.CleanDataString(msData.CardFormatID, _
            msData.CardTypeID, _
            msData.SPMID, _
            msData.Card_FC, _
            msData.Card_Offset, _
            msData.FormatNumber, _
            msData.Description, _
            msData.FormatString, _
            msData.USN)
    End Function
    Public Overrides Function PrimaryKeyString() As String
        ' Returns an empty string for an unassigned key instead of Nothing.
        If Me.CardFormatID Is Nothing Then Return "" Else Return Me.CardFormatID.ToString
    End Function
    Public Overrides Sub NewPrimaryKey()
        CardFormatID = Guid.NewGuid.ToString
    End Sub

    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' No translation or locking happens here. An advanced property is shown exactly when
        ' mbAdvanced is True, and other properties keep their declared visibility.
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
    End Sub
#End Region


End Class
