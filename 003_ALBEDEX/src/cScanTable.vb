' Wraps one scan-table record for editing in a property grid and keeps all of its values in the
' single sScanTable held in msData. Each property setter writes through to that record and raises
' mbDirty only when the value really changes. The four resistance setters also raise mbDownload
' and mbAudit and copy their value into the low and high codes of neighbouring bands, so those
' bands meet without gaps. GetByKeyWithChildren fills the object from a stored procedure, and
' ParamString flattens the record in a fixed order. DynamicDisabler decides which properties the
' grid shows and replaces their labels with text looked up in the shared resource set.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Reflection
Imports System.Text
Imports RenbeTra.SmartPropertyGrid
Imports System.Resources
Imports VB = Microsoft.VisualBasic
Imports ZenreRix
Imports System.Timers
''' <summary>
''' Serializable marks the class for .NET serialization, so every field it holds, including the
''' sScanTable in msData, must itself be serializable for that to succeed.
''' </summary>
<Serializable(), _
TypeConverter(GetType(PropertiesDeluxeTypeConverter)), _
ApplicationDeveloper("Sam Example", "Example Software")> _
Public Class cScanTable
    Inherits ObjectBase
#Region "Declarations"
    '****************************************************************************************
    ' Declarations

    Private Shared resources As System.Resources.ResourceManager = _
        New System.Resources.ResourceManager("ALBEDEX.Res_Strings", _
                System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' DynamicDisabler copies this value into the visibility of every advanced property, so the
    ''' value in effect when it runs decides whether IDs, band codes and USN are shown; it starts
    ''' False, which hides them.
    ''' </summary>
    Public mbAdvanced As Boolean = False
    ''' <summary>
    ''' The backing record for every property: all getters read this one value, all setters write
    ''' it, and ParamString reads it field by field.
    ''' </summary>
    Private msData As sScanTable
#End Region
#Region "Public Enums"
    '*****************************************************************************************************************
    ' Public Enumerations


    Public Enum enumScanTable As Integer
        ''' <summary>
        ''' Values 0 to 3 are the built-in tables and 128 to 131 the custom ones, with a gap
        ''' between; ScanTableNumber keeps the number as Integer, so stored data must use these
        ''' exact numbers.
        ''' </summary>
        UnsupservisedNormallyClosed = 0
        UnsupservisedNormallyOpen = 1
        Supervised1KInactive2kActive = 2
        Supervised1KActive2kInactive = 3
        CustomScanTable1 = 128
        CustomScanTable2 = 129
        CustomScanTable3 = 130
        CustomScanTable4 = 131
    End Enum
#End Region
#Region "Private Constants"
    '*************************************************************************************************************************
    'Private constants
    Private Const sortMinimumInactive As Integer = 1
    ''' <summary>
    ''' PropertyOrderAttribute takes these to order the four resistance properties in the grid: the
    ''' inactive minimum and maximum first, then the active minimum and maximum.
    ''' </summary>
    Private Const sortMaximumInactive As Integer = 2
    Private Const sortMinimumActive As Integer = 3
    Private Const sortMaximumActive As Integer = 4


#End Region


#Region "Constructors"
    '*************************************************************************************************************************
    ' Constructors

    Public Sub New()
        ' msData is not assigned here, so it keeps its default contents until properties are set
        ' or the object is loaded.
        MyBase.New()
        mClassName = "ScanTable"
    End Sub
    Public Sub New(ByVal sData As sScanTable)
        MyBase.New()
        ' The record is taken as given and this constructor does not touch mbDirty, so wrapping a
        ' record does not by itself mark the object changed.
        msData = sData
        mClassName = "ScanTable"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub
#End Region
#Region "Public Properties"
    '*************************************************************************************************************************
    ' Public Properties


    <[ReadOnly](True), _
    AdvancedPropertyAttribute(True), _
     PropertyAttributesProviderAttribute("DynamicDisabler")> _
     Public Property ScanTableID() As String
        Get
            ' Marked ReadOnly for the grid, so in practice this changes through NewPrimaryKey or
            ' code, not through user edits.
            Return msData.ScanTableID
        End Get
        Set(ByVal Value As String)
            ' Writing an equal value leaves mbDirty as it was; every plain setter below follows
            ' this same compare-then-store pattern.
            If msData.ScanTableID <> Value Then
                msData.ScanTableID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <[ReadOnly](True), _
    AdvancedPropertyAttribute(True), _
     PropertyAttributesProviderAttribute("DynamicDisabler")> _
     Public Property SPMID() As String
        Get
            Return msData.SPMID
        End Get
        Set(ByVal Value As String)

            ' Read-only and advanced like ScanTableID, so it appears only when mbAdvanced is True.
            If msData.SPMID <> Value Then
                msData.SPMID = Value
                mbDirty = True
            End If

        End Set
    End Property

    <Category("General"), _
       DisplayName("Description"), _
        PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)

            ' Carries no advanced flag, so it is always shown under the General category
            ' regardless of mbAdvanced.
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
            End If

        End Set
    End Property


    <[ReadOnly](True), _
    AdvancedPropertyAttribute(True), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ScanTableNumber() As enumScanTable
        Get
            ' CType does not check the Integer against the enum members, so a stored number
            ' outside 0 to 3 and 128 to 131 comes back as an unnamed enum value instead of raising
            ' an error.
            Return CType(msData.ScanTableNumber, enumScanTable)
        End Get
        Set(ByVal Value As enumScanTable)

            ' Compared and stored as Integer, which is the form sScanTable keeps.
            If msData.ScanTableNumber <> CInt(Value) Then
                msData.ScanTableNumber = CInt(Value)
                mbDirty = True
            End If

        End Set
    End Property


    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property Priority_5pr() As Integer
        Get
            ' Browsable(False) hides these band fields, but because they are also advanced,
            ' DynamicDisabler replaces their visibility with mbAdvanced.
            Return msData.Priority_5pr
        End Get
        Set(ByVal Value As Integer)

            If msData.Priority_5pr <> Value Then
                msData.Priority_5pr = Value
                mbDirty = True
            End If

        End Set
    End Property


    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property StatusCode_5pr() As Integer
        Get
            Return msData.StatusCode_5pr
        End Get
        Set(ByVal Value As Integer)

            If msData.StatusCode_5pr <> Value Then
                msData.StatusCode_5pr = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property Priority1() As Integer
        Get
            ' Bands 1 to 8 each hold a priority, a status code and a low and high resistance code;
            ' in bands 2 to 6 some of these codes are rewritten by the resistance setters further
            ' down.
            Return msData.Priority1
        End Get
        Set(ByVal Value As Integer)

            If msData.Priority1 <> Value Then
                msData.Priority1 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property StatusCode1() As Integer
        Get
            Return msData.StatusCode1
        End Get
        Set(ByVal Value As Integer)

            If msData.StatusCode1 <> Value Then
                msData.StatusCode1 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeLow1() As Integer
        Get
            ' No resistance setter writes band 1, so its codes keep whatever was loaded or set
            ' directly.
            Return msData.ResCodeLow1
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeLow1 <> Value Then
                msData.ResCodeLow1 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeHigh1() As Integer
        Get
            Return msData.ResCodeHigh1
        End Get
        Set(ByVal Value As Integer)

            ' MinimumInactive writes this value, so band 2 ends exactly where band 3 begins.
            If msData.ResCodeHigh1 <> Value Then
                msData.ResCodeHigh1 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property Priority2() As Integer
        Get
            Return msData.Priority2
        End Get
        Set(ByVal Value As Integer)

            If msData.Priority2 <> Value Then
                msData.Priority2 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property StatusCode2() As Integer
        Get
            Return msData.StatusCode2
        End Get
        Set(ByVal Value As Integer)

            If msData.StatusCode2 <> Value Then
                msData.StatusCode2 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeLow2() As Integer
        Get
            Return msData.ResCodeLow2
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeLow2 <> Value Then
                msData.ResCodeLow2 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeHigh2() As Integer
        Get
            Return msData.ResCodeHigh2
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeHigh2 <> Value Then
                msData.ResCodeHigh2 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property Priority3() As Integer
        Get
            Return msData.Priority3
        End Get
        Set(ByVal Value As Integer)

            If msData.Priority3 <> Value Then
                msData.Priority3 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property StatusCode3() As Integer
        Get
            Return msData.StatusCode3
        End Get
        Set(ByVal Value As Integer)

            If msData.StatusCode3 <> Value Then
                msData.StatusCode3 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeLow3() As Integer
        Get
            Return msData.ResCodeLow3
        End Get
        Set(ByVal Value As Integer)

            ' MinimumInactive writes this low code and MaximumInactive writes ResCodeHigh3, so
            ' band 3 spans the inactive resistance range.
            If msData.ResCodeLow3 <> Value Then
                msData.ResCodeLow3 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeHigh3() As Integer
        Get
            Return msData.ResCodeHigh3
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeHigh3 <> Value Then
                msData.ResCodeHigh3 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property Priority4() As Integer
        Get
            Return msData.Priority4
        End Get
        Set(ByVal Value As Integer)

            If msData.Priority4 <> Value Then
                msData.Priority4 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property StatusCode4() As Integer
        Get
            Return msData.StatusCode4
        End Get
        Set(ByVal Value As Integer)

            If msData.StatusCode4 <> Value Then
                msData.StatusCode4 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeLow4() As Integer
        Get
            Return msData.ResCodeLow4
        End Get
        Set(ByVal Value As Integer)

            ' Band 4 runs from MaximumInactive (its low code) to MinimumActive (its high code),
            ' covering the gap between the two states.
            If msData.ResCodeLow4 <> Value Then
                msData.ResCodeLow4 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeHigh4() As Integer
        Get
            Return msData.ResCodeHigh4
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeHigh4 <> Value Then
                msData.ResCodeHigh4 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property Priority5() As Integer
        Get
            Return msData.Priority5
        End Get
        Set(ByVal Value As Integer)

            If msData.Priority5 <> Value Then
                msData.Priority5 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property StatusCode5() As Integer
        Get
            Return msData.StatusCode5
        End Get
        Set(ByVal Value As Integer)

            If msData.StatusCode5 <> Value Then
                msData.StatusCode5 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeLow5() As Integer
        Get
            Return msData.ResCodeLow5
        End Get
        Set(ByVal Value As Integer)

            ' Band 5 runs from MinimumActive (its low code) to MaximumActive (its high code).
            If msData.ResCodeLow5 <> Value Then
                msData.ResCodeLow5 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeHigh5() As Integer
        Get
            Return msData.ResCodeHigh5
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeHigh5 <> Value Then
                msData.ResCodeHigh5 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property Priority6() As Integer
        Get
            Return msData.Priority6
        End Get
        Set(ByVal Value As Integer)

            If msData.Priority6 <> Value Then
                msData.Priority6 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property StatusCode6() As Integer
        Get
            Return msData.StatusCode6
        End Get
        Set(ByVal Value As Integer)

            If msData.StatusCode6 <> Value Then
                msData.StatusCode6 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeLow6() As Integer
        Get
            Return msData.ResCodeLow6
        End Get
        Set(ByVal Value As Integer)

            ' MaximumActive writes this low code; ResCodeHigh6 is only changed directly.
            If msData.ResCodeLow6 <> Value Then
                msData.ResCodeLow6 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeHigh6() As Integer
        Get
            Return msData.ResCodeHigh6
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeHigh6 <> Value Then
                msData.ResCodeHigh6 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property Priority7() As Integer
        Get
            Return msData.Priority7
        End Get
        Set(ByVal Value As Integer)

            If msData.Priority7 <> Value Then
                msData.Priority7 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property StatusCode7() As Integer
        Get
            Return msData.StatusCode7
        End Get
        Set(ByVal Value As Integer)

            If msData.StatusCode7 <> Value Then
                msData.StatusCode7 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeLow7() As Integer
        Get
            ' Neither band 7 nor band 8 is touched by the resistance setters.
            Return msData.ResCodeLow7
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeLow7 <> Value Then
                msData.ResCodeLow7 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeHigh7() As Integer
        Get
            Return msData.ResCodeHigh7
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeHigh7 <> Value Then
                msData.ResCodeHigh7 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property Priority8() As Integer
        Get
            Return msData.Priority8
        End Get
        Set(ByVal Value As Integer)

            If msData.Priority8 <> Value Then
                msData.Priority8 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property StatusCode8() As Integer
        Get
            Return msData.StatusCode8
        End Get
        Set(ByVal Value As Integer)

            If msData.StatusCode8 <> Value Then
                msData.StatusCode8 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeLow8() As Integer
        Get
            Return msData.ResCodeLow8
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeLow8 <> Value Then
                msData.ResCodeLow8 = Value
                mbDirty = True
            End If

        End Set
    End Property

    <AdvancedPropertyAttribute(True), _
       Browsable(False), _
      PropertyAttributesProviderAttribute("DynamicDisabler")> _
        Public Property ResCodeHigh8() As Integer
        Get
            Return msData.ResCodeHigh8
        End Get
        Set(ByVal Value As Integer)

            If msData.ResCodeHigh8 <> Value Then
                msData.ResCodeHigh8 = Value
                mbDirty = True
            End If

        End Set
    End Property


    <AdvancedPropertyAttribute(True), [ReadOnly](True), _
        DisplayName("Universal Serial Number"), _
        Category("Audit"), _
        Description("Represents the sequential increment each time this object is saved."), _
        PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property USN() As Long
        Get
            ' Kept as Long, unlike the Integer band fields, and carried as the last entry of
            ' ParamString.
            Return msData.USN
        End Get
        Set(ByVal Value As Long)
            If msData.USN <> Value Then
                ' A USN change raises mbAudit as well as mbDirty but not mbDownload, which only
                ' the four resistance setters raise.
                mbAudit = True
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property


    <Category("Inactive Resistance Value"), _
     PropertyValidator(GetType(PropertyValidatorMinMax), 100, 25000), _
     PropertyAttributesProviderAttribute("DynamicDisabler"), _
       DisplayName("Minimum Resistance"), _
       PropertyFeelAttribute("trackbaredit"), _
       Description("The minimum resistance value for the inactive state."), _
       PropertyOrderAttribute(sortMinimumInactive)> _
    Public Property MinimumInactive() As Integer
        Get
            ' Returns the stored value, not one derived from the band codes, so the two can differ
            ' if band codes are edited directly after this was set.
            Return msData.MinimumInactive
        End Get
        Set(ByVal Value As Integer)

            ' When the value is unchanged nothing cascades: no flags are raised and no band code
            ' is rewritten.
            If msData.MinimumInactive <> Value Then
                msData.MinimumInactive = Value
                mbDirty = True
                ' mbDownload is raised only in this setter and the other three resistance setters.
                mbDownload = True
                mbAudit = True
                'spin a round and set other linked values
                ResCodeLow3 = Value
                ResCodeHigh2 = Value
                ' This overwrites any maximum set earlier, so set the minimum first and the
                ' maximum after. If the maximum already equals Value + 10, its setter does nothing
                ' and does not rewrite its band codes. The 100 to 25000 bounds come only from the
                ' validator attribute, so 24995 here gives a maximum of 25005.
                MaximumInactive = Value + 10
            End If

        End Set
    End Property

    <Category("Inactive Resistance Value"), _
     PropertyValidator(GetType(PropertyValidatorMinMax), 100, 25000), _
     PropertyAttributesProviderAttribute("DynamicDisabler"), _
       DisplayName("Maximum Resistance"), _
       PropertyFeelAttribute("trackbaredit"), _
       Description("The maximum resistance value for the inactive state."), _
       PropertyOrderAttribute(sortMaximumInactive)> _
    Public Property MaximumInactive() As Integer
        Get
            Return msData.MaximumInactive
        End Get
        Set(ByVal Value As Integer)

            If msData.MaximumInactive <> Value Then
                msData.MaximumInactive = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                'spin a round and set other linked values
                ResCodeHigh3 = Value
                ResCodeLow4 = Value
            End If

        End Set
    End Property

    <Category("Active Resistance Value"), _
     PropertyValidator(GetType(PropertyValidatorMinMax), 100, 25000), _
     PropertyAttributesProviderAttribute("DynamicDisabler"), _
       DisplayName("Maximum Resistance"), _
       PropertyFeelAttribute("trackbaredit"), _
       Description("The minimum resistance value for the active state."), _
       PropertyOrderAttribute(sortMinimumActive)> _
    Public Property MinimumActive() As Integer
        Get
            Return msData.MinimumActive
        End Get
        Set(ByVal Value As Integer)

            If msData.MinimumActive <> Value Then
                msData.MinimumActive = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                'spin a round and set other linked values
                ResCodeLow5 = Value
                ResCodeHigh4 = Value
                ' As with the inactive pair, this replaces any earlier maximum, so set
                ' MinimumActive before MaximumActive.
                MaximumActive = Value + 10
            End If

        End Set
    End Property

    <Category("Active Resistance Value"), _
     PropertyValidator(GetType(PropertyValidatorMinMax), 100, 25000), _
     PropertyAttributesProviderAttribute("DynamicDisabler"), _
       DisplayName("Maximum Resistance"), _
       PropertyFeelAttribute("trackbaredit"), _
       Description("The maximum resistance value for the active state."), _
       PropertyOrderAttribute(sortMaximumActive)> _
    Public Property MaximumActive() As Integer
        Get
            Return msData.MaximumActive
        End Get
        Set(ByVal Value As Integer)

            If msData.MaximumActive <> Value Then
                msData.MaximumActive = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True

                'spin a round and set other linked values
                ResCodeHigh5 = Value
                ResCodeLow6 = Value
            End If

        End Set
    End Property

#End Region
#Region "Public Methods"
    '*************************************************************************************************************************
    ' Public Methods

    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        ' Returns False when execReader reports failure or when any exception is raised on the
        ' way; otherwise it returns True after LoadObject has been handed this instance.
        Try
            Dim DataObject As New DAC()
            ' Doubling single quotes keeps the key inside one SQL string literal: an ID of ab'c is
            ' sent as 'ab''c'. The five empty strings are passed as execReader's remaining
            ' arguments.
            If DataObject.execReader("exec usp_ScanTable_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                ' The order matters: LoadSchema runs first, then Read moves the reader to its
                ' first row, and only then does LoadObject receive this instance.
                DataObject.LoadSchema()
                DataObject.mdataReader.Read()
                DataObject.LoadObject(Me)
            Else

                Return False
            End If
            DataObject = Nothing
        Catch ex As Exception

            Return False
        End Try

        Return True
    End Function

    Public Overrides Function ParamString() As String
        ' Holds 39 values in a fixed order: the four header fields, the two _5pr values, then
        ' Priority, StatusCode, ResCodeLow and ResCodeHigh for bands 1 to 8, then USN. The four
        ' resistance properties are not listed; they reach this string only through the band codes
        ' they copy into. Reordering or inserting entries changes the position of every later
        ' value in the result.
        Dim astr() As Object = _
                {msData.ScanTableID, _
                msData.SPMID, _
                msData.Description, _
                msData.ScanTableNumber, _
                msData.Priority_5pr, _
                msData.StatusCode_5pr, _
                msData.Priority1, _
                msData.StatusCode1, _
                msData.ResCodeLow1, _
                msData.ResCodeHigh1, _
                msData.Priority2, _
                msData.StatusCode2, _
                msData.ResCodeLow2, _
                msData.ResCodeHigh2, _
                msData.Priority3, _
                msData.StatusCode3, _
                msData.ResCodeLow3, _
                msData.ResCodeHigh3, _
                msData.Priority4, _
                msData.StatusCode4, _
                msData.ResCodeLow4, _
                msData.ResCodeHigh4, _
                msData.Priority5, _
                msData.StatusCode5, _
                msData.ResCodeLow5, _
                msData.ResCodeHigh5, _
                msData.Priority6, _
                msData.StatusCode6, _
                msData.ResCodeLow6, _
                msData.ResCodeHigh6, _
                msData.Priority7, _
                msData.StatusCode7, _
                msData.ResCodeLow7, _
                msData.ResCodeHigh7, _
                msData.Priority8, _
                msData.StatusCode8, _
                msData.ResCodeLow8, _
                msData.ResCodeHigh8, _
                msData.USN}

        ' Typed as Object so that the strings, the Integers and the Long USN can be passed to
        ' CleanDataString together.
        Return CleanDataString(astr)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' An ID of Nothing gives an empty key instead of a NullReferenceException from ToString.
        If ScanTableID Is Nothing Then
            Return ""
        Else
            Return ScanTableID.ToString()
        End If
    End Function


    Public Overrides Sub NewPrimaryKey()
        ' Assigns through the property, so a new ID also raises mbDirty; the key is kept as GUID
        ' text, not as a Guid value.
        ScanTableID = Guid.NewGuid.ToString()
    End Sub
    ''' <summary>
    ''' Each property names this method in its PropertyAttributesProviderAttribute, and it receives
    ''' that property's attribute set to adjust.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' For advanced properties, visibility is set to mbAdvanced whatever it was before; other
        ' properties keep their own setting.
        If (attbr.IsAdvanced) Then
            attbr.IsBrowsable = mbAdvanced
        End If


        ' Tests the visibility just set above, so hidden properties keep their raw text and only
        ' visible ones are translated.
        If (attbr.IsBrowsable) Then

            ' All three texts go through the same lookup, so display names, descriptions and
            ' categories share one key space in the resource set.
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If

    End Sub

#End Region
#Region "Private Methods"
    '*************************************************************************************************************************
    ' Private Methods
    '*************************************************************************************************************************
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        ' Uses the text itself as the key into the shared ALBEDEX.Res_Strings set for the current
        ' UI culture, and falls back to the original text when no entry exists. For example, a
        ' category with no matching entry is shown exactly as its attribute wrote it.
        Dim strDefault As String = stroriginal
        ' ResourceManager.GetString throws ArgumentNullException for a Nothing key, so every text
        ' passed here must be set.
        Dim strRet As String = resources.GetString(stroriginal)
        If strRet IsNot Nothing Then
            Return strRet
        End If
        Return strDefault
    End Function

#End Region
End Class
