' Three data objects built on ObjectBase each wrap a private record and expose its fields as
' properties whose setters raise mbDirty only when the value really changes. Each loads itself
' with GetByKeyWithChildren, which runs a stored procedure through DAC and copies the first row
' into the object; schedules and relationships also fill a lazily created child collection from
' the same reader. ParamString passes the raw record fields in a fixed order to CleanDataString,
' PrimaryKeyString returns the GUID key or an empty string, and NewPrimaryKey assigns a fresh
' GUID. cReaderLED is also edited in a property grid, where DynamicDisabler runs for each property
' to hide advanced ones, lock fields based on ReaderFunction and Led_mode, and translate labels
' through a resource file.
Option Explicit On

Imports System.ComponentModel
Imports System.Reflection
Imports System.Resources
Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid

''' <summary>
''' The class-level type converter works with the per-property
''' PropertyAttributesProvider("DynamicDisabler") entries, so how each property appears in the grid
''' depends on the current ReaderFunction and Led_mode values.
''' </summary>
<Serializable(), TypeConverter(GetType(PropertiesDeluxeTypeConverter))>
<ApplicationDeveloper("Jane Doe", "Sample Software Co")>
Public Class cReaderLED
    Inherits ObjectBase
    ''' <summary>
    ''' Read by DynamicDisabler: properties marked AdvancedProperty (the IDs and LCD lines) are
    ''' browsable only while this is True, so with the default False they stay hidden.
    ''' </summary>
    Public mbAdvanced As Boolean = False

#Region " Sort Order "
    ''' <summary>
    ''' PropertyOrder positions, so the grid lists LED Mode, Reader Function, On Color, On Time, Off
    ''' Color, Off Time, Repeat, Beep whatever the declaration order; Time_On (3) shows before
    ''' Color_Off (4) although it is declared after it.
    ''' </summary>
    Const sortLedMode As Integer = 0
    Const sortReaderFunction As Integer = 1
    Const sortOnColor As Integer = 2
    Const sortOnTime As Integer = 3
    Const sortOffColor As Integer = 4
    Const sortOffTime As Integer = 5
    Const sortRepeat As Integer = 6
    Const sortBeep As Integer = 7
#End Region

#Region " Private "
    ''' <summary>
    ''' Backing record for every property; enum-typed properties are kept here as plain Integers,
    ''' and ParamString reads these raw fields rather than the properties.
    ''' </summary>
    Private msData As sReaderLED

#End Region

#Region " New "
    ''' <summary>
    ''' Leaves msData at its default, so the string IDs are Nothing until assigned or loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.mClassName = "ReaderLED"
    End Sub

    ''' <summary>
    ''' Adopts an existing record as it is, without marking the object dirty.
    ''' </summary>
    Public Sub New(ByVal sData As sReaderLED)
        MyBase.New()
        Me.msData = sData
        Me.mClassName = "ReaderLED"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub
#End Region

#Region " ReaderLED Properties "

    <[ReadOnly](True), AdvancedProperty(True)>
    <Description("The GUID of this ReaderLED setting.")>
    <PropertyAttributesProvider("DynamicDisabler")>
    Public Property ReaderLEDID() As String
        Get
            ReaderLEDID = Me.msData.ReaderLEDID
        End Get
        Set(ByVal Value As String)
            ' Comparing first keeps mbDirty False when the same value is assigned again; VB string
            ' comparison treats Nothing and "" as equal, so assigning "" over an unset ID does not
            ' mark the object dirty either.
            If Me.msData.ReaderLEDID <> Value Then
                Me.msData.ReaderLEDID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    <[ReadOnly](True), AdvancedProperty(True)>
    <Description("The unique identifier (GUID) of the controller that this object is assigned.")>
    <PropertyAttributesProvider("DynamicDisabler")>
    Public Property SPMID() As String
        Get
            SPMID = Me.msData.SPMID
        End Get
        Set(ByVal Value As String)
            If Me.msData.SPMID <> Value Then
                Me.msData.SPMID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

#End Region

#Region " ReaderLED Besides LanguageText "
    <Category("General"), DisplayName("LED Mode"), Description("The LED Mode to which this setting applies.")>
    <PropertyOrder(sortLedMode)>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    <PropertyAttributesProvider("DynamicDisabler")>
    Public Property Led_mode() As enumLEDMode
        Get
            ' The stored Integer is cast without a range check, so a value outside 0–3 read from
            ' the database comes back as an enumLEDMode value with no name.
            Led_mode = CType(Me.msData.Led_mode, enumLEDMode)
        End Get
        Set(ByVal Value As enumLEDMode)
            ' Enum and Integer compare by underlying value, so choosing the current mode again
            ' leaves mbDirty unchanged.
            If Me.msData.Led_mode <> Value Then
                Me.msData.Led_mode = CType(Value, Integer)
                Me.mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Its value decides in DynamicDisabler whether Count_Repeat and Count_Beep can be edited.
    ''' </summary>
    <Category("General"), DisplayName("Reader Function"),
    PropertyOrder(sortReaderFunction),
    Description("The mode of the reader or transient access cycle for this setting."),
    PropertyAttributesProvider("DynamicDisabler"),
    TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property ReaderFunction() As enumReaderFunction
        Get
            ReaderFunction = CType(Me.msData.ReaderFunction, enumReaderFunction)
        End Get
        Set(ByVal Value As enumReaderFunction)
            If Me.msData.ReaderFunction <> Value Then
                Me.msData.ReaderFunction = CType(Value, Integer)
                Me.mbDirty = True
            End If
        End Set
    End Property
    <Category("General"), DisplayName("On Color"), Description("The color of the LED during the On cycle.")> _
    <PropertyOrder(sortOnColor), PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property Color_On() As enumLEDColor
        Get
            Color_On = CType(Me.msData.Color_On, enumLEDColor)
        End Get
        Set(ByVal Value As enumLEDColor)
            If Me.msData.Color_On <> Value Then
                Me.msData.Color_On = CInt(Value)
                Me.mbDirty = True
            End If
        End Set
    End Property

    <Category("General"), DisplayName("Off Color"), Description("The color of the LED during the Off cycle.")> _
    <PropertyOrder(sortOffColor), PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property Color_Off() As enumLEDColor
        Get
            Color_Off = CType(Me.msData.Color_Off, enumLEDColor)
        End Get
        Set(ByVal Value As enumLEDColor)
            If Me.msData.Color_Off <> Value Then
                Me.msData.Color_Off = CInt(Value)
                Me.mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each enumTime step is 100 ms: a stored 5 is shown as "500 ms", and 5, not 500, is what stays
    ''' in the record and goes into ParamString.
    ''' </summary>
    <Category("General"), DisplayName("On Time (ms)"), Description("The length of time in milliseconds to display the On color.")> _
    <PropertyOrder(sortOnTime), PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property Time_On() As enumTime
        Get
            Time_On = CType(Me.msData.Time_On, enumTime)
        End Get
        Set(ByVal Value As enumTime)
            If Me.msData.Time_On <> Value Then
                Me.msData.Time_On = CInt(Value)
                Me.mbDirty = True
            End If
        End Set
    End Property

    <Category("General"), DisplayName("Off Time (ms)"), Description("The length of time in milliseconds to display the Off color.")> _
    <PropertyOrder(sortOffTime), PropertyAttributesProvider("DynamicDisabler"), TypeConverter(GetType(EnumDescriptionAttribute))> _
    Public Property Time_Off() As enumTime
        Get
            Time_Off = CType(Me.msData.Time_Off, enumTime)
        End Get
        Set(ByVal Value As enumTime)
            If Me.msData.Time_Off <> Value Then
                Me.msData.Time_Off = CInt(Value)
                Me.mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The 0–9 limit comes only from the PropertyValidator attribute used by the grid; the setter
    ''' itself stores any Integer. DynamicDisabler makes it editable only for the transient reader
    ''' functions.
    ''' </summary>
    <Category("General"), DisplayName("Repeat Count"), Description("The number of times to repeat the On/Off cycle.  Only applies to transient reader modes."), _
            PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {CInt(0), CInt(9)}), PropertyFeel("trackbaredit"), _
            PropertyOrder(sortRepeat), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Count_Repeat() As Integer
        Get
            Count_Repeat = CType(Me.msData.Count_Repeat, Integer)
        End Get
        Set(ByVal Value As Integer)
            If Me.msData.Count_Repeat <> Value Then
                Me.msData.Count_Repeat = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shares Count_Repeat's 0–9 grid limit and its read-only rule in DynamicDisabler.
    ''' </summary>
    <Category("General"), DisplayName("Beep Count"), Description("The number of beeps to peform when this action occurs.  Only applies to transient reader modes."), _
            PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {CInt(0), CInt(9)}), PropertyFeel("trackbaredit"), _
            PropertyOrder(sortBeep), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property Count_Beep() As Integer
        Get
            Count_Beep = CType(Me.msData.Count_Beep, Integer)
        End Get
        Set(ByVal Value As Integer)
            If Me.msData.Count_Beep <> Value Then
                Me.msData.Count_Beep = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    <Category("LCD"), Browsable(False), DisplayName("Line 2 Text"), AdvancedProperty(True), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property LCDLine2() As Integer
        Get
            LCDLine2 = CType(Me.msData.LCDLine2, Integer)
        End Get
        Set(ByVal Value As Integer)
            If Me.msData.LCDLine2 <> Value Then
                Me.msData.LCDLine2 = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid like LCDLine2; ParamString puts LCDLine2 before LCDLine1, following the
    ''' column order in its comment.
    ''' </summary>
    <Category("LCD"), Browsable(False), DisplayName("Line 1 Text"), AdvancedProperty(True), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property LCDLine1() As Integer
        Get
            LCDLine1 = CType(Me.msData.LCDLine1, Integer)
        End Get
        Set(ByVal Value As Integer)
            If Me.msData.LCDLine1 <> Value Then
                Me.msData.LCDLine1 = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

#End Region

#Region "  Get By ID"
    ''' <summary>
    ''' Returns False when the procedure call fails or any step throws; otherwise it loads the
    ''' schema, moves the reader to its first row, lets DAC copy that row into this object and
    ''' returns True.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDAC As New DAC
            ' Single quotes in sID are doubled so the ID remains one quoted literal in the exec
            ' text, e.g. ab'c is sent as 'ab''c'.
            If Not oDAC.execReader("exec usp_ReaderLED_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                Return False
            Else
                ' The schema is loaded before the reader advances and the row is copied into this
                ' object; the other classes use the same sequence.
                oDAC.LoadSchema()
                oDAC.mdataReader.Read()
                oDAC.LoadObject(Me)
            End If

            oDAC = Nothing
        Catch ex As Exception
            ' Any exception is caught and reported to the caller only as False.
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "UpdateCollection"
#End Region

#Region "ParamString and PrimaryKeyString"
    ''' <summary>
    ''' Packs the raw record fields, in the order listed in the comment below, into an array for
    ''' CleanDataString; enum-backed fields go in as their stored Integers, e.g. Time_On as 5 rather
    ''' than 500.
    ''' </summary>
    Public Overrides Function ParamString() As String
        'ReaderLEDID, SPMID, Led_mode, ReaderFunction, Color_On, Color_Off, Time_On, Time_Off, Count_Repeat, Count_Beep, LCDLine2, LCDLine1
        Dim values() As Object = {Me.msData.ReaderLEDID, Me.msData.SPMID, _
                                   Me.msData.Led_mode, Me.msData.ReaderFunction, Me.msData.Color_On, Me.msData.Color_Off, _
                                   Me.msData.Time_On, Me.msData.Time_Off, Me.msData.Count_Repeat, Me.msData.Count_Beep, _
                                   Me.msData.LCDLine2, Me.msData.LCDLine1}
        Return CleanDataString(values)
    End Function
    ''' <summary>
    ''' Returns "" for a record whose ID was never set, so callers get an empty string instead of
    ''' Nothing.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        'Return The ReaderLED
        Return If(Me.ReaderLEDID Is Nothing, "", Me.ReaderLEDID.ToString())
    End Function
    ''' <summary>
    ''' Goes through the ReaderLEDID setter, so the new GUID also marks the object dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        Me.ReaderLEDID = System.Guid.NewGuid().ToString
    End Sub
#End Region

#Region "  Enumerators"
    ''' <summary>
    ''' The grid shows the Description text through EnumDescriptionAttribute, while the record keeps
    ''' the integer value.
    ''' </summary>
    Public Enum enumLEDColor
        <Description("Off")> Off = 0
        <Description("Red")> Red = 1
        <Description("Green")> Green = 2
        <Description("Amber")> Amber = 3
    End Enum

    Public Enum enumLEDMode
        <Description("Undefined")> UNDEFINED = 0
        <Description("LED Mode 1")> LEDMode1 = 1
        <Description("LED Mode 2")> LEDMode2 = 2
        <Description("LED Mode 3")> LEDMode3 = 3
    End Enum

    ''' <summary>
    ''' Values 9 and 10 are not defined. Only the six values from AccessDenied (11) to WaitForHost
    ''' (16) unlock the beep and repeat counts in DynamicDisabler.
    ''' </summary>
    Public Enum enumReaderFunction
        <Description("Undefined")> UNDEFINED = 0
        <Description("Lockdown")> Disabled = 1
        <Description("Unlocked")> Unlocked = 2
        <Description("Lockout")> Locked = 3
        <Description("Facilty Code")> FacilityCode = 4
        <Description("Locked")> CardOnly = 5
        <Description("PIN Only")> PINOnly = 6
        <Description("Card and PIN")> CardAndPIN = 7
        <Description("Card or PIN")> CardOrPIN = 8
        <Description("Access Denied")> AccessDenied = 11
        <Description("Access Granted")> AccessGranted = 12
        <Description("Prompt For User Command")> PromptUserCommand = 13
        <Description("Prompt For 2nd Card")> PromptSecondCard = 14
        <Description("Prompt For 2nd PIN")> PromptSecondPIN = 15
        <Description("Wait For Host Response")> WaitForHost = 16
    End Enum

    ''' <summary>
    ''' Value n stands for n × 100 ms, so the range 0–9 covers 0 to 900 ms.
    ''' </summary>
    Public Enum enumTime
        <Description("0 ms")> Time_0ms = 0
        <Description("100 ms")> Time_100msMS = 1
        <Description("200 ms")> Time_200ms = 2
        <Description("300 ms")> Time_300ms = 3
        <Description("400 ms")> Time_400ms = 4
        <Description("500 ms")> Time_500ms = 5
        <Description("600 ms")> Time_600ms = 6
        <Description("700 ms")> Time_700ms = 7
        <Description("800 ms")> Time_800ms = 8
        <Description("900 ms")> Time_900ms = 9
    End Enum

#End Region

#Region "  Dynamic Attributes"
    ''' <summary>
    ''' One ResourceManager is shared by all instances and reads the Res_Strings resources embedded
    ''' in this assembly; GetString looks strings up for the current UI culture.
    ''' </summary>
    Private Shared resources As New ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Called for each property by the grid. Order matters: the Led_mode rule runs after the count
    ''' rule, so an UNDEFINED mode locks everything except Led_mode, even when the reader function
    ''' would unlock the counts. Example: ReaderFunction = AccessGranted (12) with Led_mode =
    ''' LEDMode1 leaves Count_Beep editable; with Led_mode = UNDEFINED it becomes read-only;
    ''' ReaderFunction = CardOnly (5) makes it read-only either way.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' Advanced properties are shown only while mbAdvanced is True; non-advanced ones keep the
        ' browsable state they arrived with.
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
        Select Case attbr.Name
            Case "Count_Beep", "Count_Repeat"
                Select Case Me.ReaderFunction
                    Case enumReaderFunction.AccessDenied, enumReaderFunction.AccessGranted, enumReaderFunction.PromptUserCommand, enumReaderFunction.PromptSecondCard, enumReaderFunction.PromptSecondPIN, enumReaderFunction.WaitForHost
                        attbr.IsReadOnly = False
                    Case Else
                        attbr.IsReadOnly = True
                End Select
        End Select
        ' The empty Led_mode case keeps the mode itself editable, so it can still be changed away
        ' from UNDEFINED; this block never sets IsReadOnly back to False.
        Select Case attbr.Name
            Case "Led_mode"
            Case Else
                Select Case Me.Led_mode
                    Case enumLEDMode.UNDEFINED
                        attbr.IsReadOnly = True
                End Select
        End Select

        ' Only visible properties are translated, with their label, description and category text
        ' used as resource keys.
        If attbr.IsBrowsable = True Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

    ''' <summary>
    ''' GetString returns Nothing for a missing key, and the original text is then returned
    ''' unchanged, so a label with no entry stays as written.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim stroriginalLocal As String = stroriginal
        Dim stroriginaltranslated As String = resources.GetString(stroriginal)
        Return If(stroriginaltranslated Is Nothing, stroriginalLocal, stroriginaltranslated)
    End Function

#End Region
End Class

''''''''''''''''''''''''''''''''''
' cReaderSchedule
''''''''''''''''''''''''''''''''''
<Serializable()> _
Public Class cReaderSchedule
    Inherits ObjectBase

#Region " Private "
    ''' <summary>
    ''' Backing record for the three GUID strings. The collection field below it is public, so code
    ''' that reads the field directly can find Nothing before the property getter has run.
    ''' </summary>
    Private msData As sReaderSchedule
    Public mAccessLevelReaderScheduleCollection As AccessLevelReaderScheduleCollection
#End Region
#Region " New "
    Public Sub New()
        MyBase.New()
        Me.mClassName = "ReaderSchedule"
    End Sub
    Public Sub New(ByVal sData As sReaderSchedule)
        MyBase.New()
        Me.msData = sData
        Me.mClassName = "ReaderSchedule"
    End Sub
    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()

    End Sub
#End Region
#Region " Collections "

#Region "AccessLevelReaderScheduleCollection"


    <System.Xml.Serialization.XmlArrayItem("AccessLevelReaderSchedule", GetType(cAccessLevelReaderSchedule))> _
    Public Property AccessLevelReaderScheduleCollection() As AccessLevelReaderScheduleCollection
        Get
            ' The collection is created on first read, so the getter never returns Nothing;
            ' assigning Nothing through the setter only makes the next read create a new empty
            ' collection.
            If mAccessLevelReaderScheduleCollection Is Nothing Then
                mAccessLevelReaderScheduleCollection = New AccessLevelReaderScheduleCollection
            End If
            Return mAccessLevelReaderScheduleCollection
        End Get
        Set(ByVal Value As AccessLevelReaderScheduleCollection)
            mAccessLevelReaderScheduleCollection = Value
        End Set
    End Property
#End Region

#End Region
#Region " ReaderSchedule Properties "

    'ReaderScheduleID, ScheduleID, ReaderID
    <[ReadOnly](True)> _
    Public Property ReaderScheduleID() As String
        Get
            ReaderScheduleID = Me.msData.ReaderScheduleID
        End Get
        Set(ByVal Value As String)
            ' Same change check as the other setters: mbDirty is set only when the ID really
            ' changes.
            If Me.msData.ReaderScheduleID <> Value Then
                Me.msData.ReaderScheduleID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    <[ReadOnly](True)> _
    Public Property ScheduleID() As String
        Get
            ScheduleID = Me.msData.ScheduleID
        End Get
        Set(ByVal Value As String)
            If Me.msData.ScheduleID <> Value Then
                Me.msData.ScheduleID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    <[ReadOnly](True)> _
    Public Property ReaderID() As String
        Get
            ReaderID = Me.msData.ReaderID
        End Get
        Set(ByVal Value As String)
            If Me.msData.ReaderID <> Value Then
                Me.msData.ReaderID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property


#End Region
#Region "  Get By ID"
    ''' <summary>
    ''' Works like cReaderLED.GetByKeyWithChildren, but after loading the first row it also fills
    ''' AccessLevelReaderScheduleCollection from the same reader, passing a fresh
    ''' cAccessLevelReaderSchedule instance.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDAC As New DAC
            If Not oDAC.execReader("exec usp_ReaderSchedule_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                Return False
            Else
                oDAC.LoadSchema()
                oDAC.mdataReader.Read()
                oDAC.LoadObject(Me)
                ' Reading through the property rather than the field makes sure a non-Nothing
                ' collection is passed.
                oDAC.LoadCollection(Me.AccessLevelReaderScheduleCollection, New cAccessLevelReaderSchedule, True)
            End If

            oDAC = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region



#Region "UpdateCollection"

#End Region
#Region "ParamString and PrimaryKeyString"
    Public Overrides Function ParamString() As String
        ' Field order is ReaderScheduleID, ScheduleID, ReaderID, matching the comment above the
        ' properties.
        Dim values() As Object = {Me.msData.ReaderScheduleID, Me.msData.ScheduleID, Me.msData.ReaderID}
        Return CleanDataString(values)
    End Function

    Public Overrides Function PrimaryKeyString() As String

        'Return The ReaderSchedule
        Return If(Me.ReaderScheduleID Is Nothing, "", Me.ReaderScheduleID.ToString())
    End Function
    ''' <summary>
    ''' Assigned through the setter, so the new GUID marks the object dirty.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        Me.ReaderScheduleID = System.Guid.NewGuid().ToString
    End Sub
#End Region

End Class

''''''''''''''''''''''''''''''''''
' cRelationship
''''''''''''''''''''''''''''''''''
<Serializable()> _
Public Class cRelationship
    Inherits ObjectBase

#Region " Private "
    Private msData As sRelationship
    ''' <summary>
    ''' Public like the schedule's collection field, so direct reads can see Nothing until the
    ''' CardHolderCollection getter creates it.
    ''' </summary>
    Public mCardHolderCollection As CardHolderCollection
#End Region
#Region " New "
    Public Sub New()
        MyBase.New()
        Me.mClassName = "Relationship"
    End Sub
    Public Sub New(ByVal sData As sRelationship)
        MyBase.New()
        Me.msData = sData
        Me.mClassName = "Relationship"
    End Sub
    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()

    End Sub
#End Region
#Region " Collections "

#Region "CardHolderCollection"


    <System.Xml.Serialization.XmlArrayItem("CardHolder", GetType(cCardHolder))> _
    Public Property CardHolderCollection() As CardHolderCollection
        Get
            ' Created on first read; a Nothing assigned through the setter is replaced by a new
            ' empty collection on the next read.
            If mCardHolderCollection Is Nothing Then
                mCardHolderCollection = New CardHolderCollection
            End If
            Return mCardHolderCollection
        End Get
        Set(ByVal Value As CardHolderCollection)
            mCardHolderCollection = Value
        End Set
    End Property
#End Region

#End Region
#Region " Relationship Properties "

    Public Property RelationshipID() As String
        Get
            RelationshipID = Me.msData.RelationshipID
        End Get
        Set(ByVal Value As String)
            If Me.msData.RelationshipID <> Value Then
                Me.msData.RelationshipID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = Me.msData.Description
        End Get
        Set(ByVal Value As String)
            ' Follows the same change rule; because VB string comparison treats Nothing and "" as
            ' equal, changing one to the other does not count as a change.
            If Me.msData.Description <> Value Then
                Me.msData.Description = Value
                Me.mbDirty = True
            End If
        End Set
    End Property


#End Region
#Region "  Get By ID"
    ''' <summary>
    ''' Loads the relationship row and then the card holders into CardHolderCollection; returns
    ''' False on a failed call or any exception.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim oDAC As New DAC
            If Not oDAC.execReader("exec usp_Relationship_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                Return False
            Else
                oDAC.LoadSchema()
                oDAC.mdataReader.Read()
                oDAC.LoadObject(Me)
                oDAC.LoadCollection(Me.CardHolderCollection, New cCardHolder, True)
            End If

            oDAC = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region



#Region "UpdateCollection"

#End Region
#Region "ParamString and PrimaryKeyString"
    Public Overrides Function ParamString() As String
        ' Two fields, the ID and then the description.
        Dim values() As Object = {Me.msData.RelationshipID, Me.msData.Description}
        Return CleanDataString(values)
    End Function

    Public Overrides Function PrimaryKeyString() As String

        'Return The Relationship
        Return If(Me.RelationshipID Is Nothing, "", Me.RelationshipID.ToString())
    End Function
    ''' <summary>
    ''' Assigned through the setter, so the object is marked dirty with its new key.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        Me.RelationshipID = System.Guid.NewGuid().ToString
    End Sub
#End Region

End Class
