' Represents one card-type definition: a format code plus a long list of magnetic-stripe (Mag_)
' and Wiegand decoding settings, with a child collection of card formats. As in the card-status
' class, all scalar values live in one msData structure. Each setter stores only a changed value
' and then raises the change flags. GetByKeyWithChildren loads the record and its card formats
' through one stored-procedure call. ParamString flattens all forty-one stored values into one
' positional list for ObjectBase.CleanDataString, and the two key methods supply and generate the
' string primary key.
Imports System
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports ZenreRix
Imports System.Xml.Serialization

<Serializable()> _
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
<ApplicationDeveloper("Sam Q. Sample", "Northwind Software Works")> _
Public Class cCardType
    Inherits ObjectBase
    ''' <summary>
    ''' Holds every scalar setting; both constructors that fill it leave the child collection to be
    ''' created lazily.
    ''' </summary>
    Dim msData As sCardType
    ''' <summary>
    ''' Public field; unlike the CardFormatCollection getter, reading it directly can yield Nothing
    ''' before the collection is first touched.
    ''' </summary>
    Public mCardFormatCollection As CardFormatCollection

    Public Sub New()
        msData = New sCardType
        Me.mClassName = "CardType"
    End Sub

    Public Sub New(ByVal sData As sCardType)
        msData = sData
        Me.mClassName = "CardType"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
    End Sub
    <XmlArrayItem("CardFormat", GetType(cCardFormat))> _
    Public Property CardFormatCollection() As CardFormatCollection
        Get
            ' Created on first access so loading and XML serialization always have a collection to
            ' fill.
            If Me.mCardFormatCollection Is Nothing Then
                Me.mCardFormatCollection = New CardFormatCollection
            End If
            Return Me.mCardFormatCollection
        End Get
        Set(ByVal value As CardFormatCollection)
            Me.mCardFormatCollection = value
        End Set
    End Property
    <System.ComponentModel.ReadOnly(True)> _
    Public Property CardTypeID As String
        Get
            Return msData.CardTypeID
        End Get
        Set(ByVal Value As String)
            ' The key setter marks the object dirty but, unlike every other editable setting in
            ' this class, does not set mbAudit.
            If msData.CardTypeID <> Value Then
                msData.CardTypeID = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Description As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            ' Description changes are audited here, whereas the card-status Description only marks
            ' the object dirty.
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property FormatType As Integer
        Get
            Return msData.FormatType
        End Get
        Set(ByVal Value As Integer)
            ' FormatType is an unconstrained integer; any value, including zero or negative, is
            ' stored and flagged if it differs from the current one.
            If msData.FormatType <> Value Then
                msData.FormatType = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_Enable64Bistatic As Boolean
        Get
            Return msData.Wiegand_Enable64Bistatic
        End Get
        Set(ByVal Value As Boolean)
            ' Every Boolean setter follows the same rule: assigning the current value, e.g. False
            ' over False, raises no flags; only a real change sets mbDirty and mbAudit.
            If msData.Wiegand_Enable64Bistatic <> Value Then
                msData.Wiegand_Enable64Bistatic = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the magnetic-stripe settings; min and max digit counts are set independently, so no
    ''' ordering between them is enforced here.
    ''' </summary>
    Public Property Mag_MinDigits As Integer
        Get
            Return msData.Mag_MinDigits
        End Get
        Set(ByVal Value As Integer)
            If msData.Mag_MinDigits <> Value Then
                msData.Mag_MinDigits = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Mag_MaxDigits As Integer
        Get
            Return msData.Mag_MaxDigits
        End Get
        Set(ByVal Value As Integer)
            If msData.Mag_MaxDigits <> Value Then
                msData.Mag_MaxDigits = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Mag_FC_Length As Integer
        Get
            Return msData.Mag_FC_Length
        End Get
        Set(ByVal Value As Integer)
            ' Each Mag_ field section is a Length/Start pair stored as two separate integers; the
            ' class does not check them against Mag_Card_Length or against each other.
            If msData.Mag_FC_Length <> Value Then
                msData.Mag_FC_Length = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Mag_FC_Start As Integer
        Get
            Return msData.Mag_FC_Start
        End Get
        Set(ByVal Value As Integer)
            If msData.Mag_FC_Start <> Value Then
                msData.Mag_FC_Start = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Mag_FC_Supress As Boolean
        Get
            Return msData.Mag_FC_Supress
        End Get
        Set(ByVal Value As Boolean)
            ' A suppress flag sits alongside the facility-code length and start pair but is stored
            ' independently of them.
            If msData.Mag_FC_Supress <> Value Then
                msData.Mag_FC_Supress = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Mag_Card_Length As Integer
        Get
            Return msData.Mag_Card_Length
        End Get
        Set(ByVal Value As Integer)
            If msData.Mag_Card_Length <> Value Then
                msData.Mag_Card_Length = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Mag_Card_Start As Integer
        Get
            Return msData.Mag_Card_Start
        End Get
        Set(ByVal Value As Integer)
            If msData.Mag_Card_Start <> Value Then
                msData.Mag_Card_Start = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Mag_IC_Length As Integer
        Get
            Return msData.Mag_IC_Length
        End Get
        Set(ByVal Value As Integer)
            If msData.Mag_IC_Length <> Value Then
                msData.Mag_IC_Length = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Mag_IC_Start As Integer
        Get
            Return msData.Mag_IC_Start
        End Get
        Set(ByVal Value As Integer)
            If msData.Mag_IC_Start <> Value Then
                msData.Mag_IC_Start = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Mag_Corporate As Boolean
        Get
            Return msData.Mag_Corporate
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mag_Corporate <> Value Then
                msData.Mag_Corporate = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start of the Wiegand settings; Wiegand_Bits is stored as given, with no check that the field
    ''' Start and Length pairs fit within it.
    ''' </summary>
    Public Property Wiegand_Bits As Integer
        Get
            Return msData.Wiegand_Bits
        End Get
        Set(ByVal Value As Integer)
            If msData.Wiegand_Bits <> Value Then
                msData.Wiegand_Bits = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_FC_Length As Integer
        Get
            Return msData.Wiegand_FC_Length
        End Get
        Set(ByVal Value As Integer)
            If msData.Wiegand_FC_Length <> Value Then
                msData.Wiegand_FC_Length = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_FC_Start As Integer
        Get
            Return msData.Wiegand_FC_Start
        End Get
        Set(ByVal Value As Integer)
            If msData.Wiegand_FC_Start <> Value Then
                msData.Wiegand_FC_Start = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_FC_Supress As Boolean
        Get
            Return msData.Wiegand_FC_Supress
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_FC_Supress <> Value Then
                msData.Wiegand_FC_Supress = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_Card_Length As Integer
        Get
            Return msData.Wiegand_Card_Length
        End Get
        Set(ByVal Value As Integer)
            If msData.Wiegand_Card_Length <> Value Then
                msData.Wiegand_Card_Length = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_Card_Start As Integer
        Get
            Return msData.Wiegand_Card_Start
        End Get
        Set(ByVal Value As Integer)
            If msData.Wiegand_Card_Start <> Value Then
                msData.Wiegand_Card_Start = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_IC_Length As Integer
        Get
            Return msData.Wiegand_IC_Length
        End Get
        Set(ByVal Value As Integer)
            If msData.Wiegand_IC_Length <> Value Then
                msData.Wiegand_IC_Length = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_IC_Start As Integer
        Get
            Return msData.Wiegand_IC_Start
        End Get
        Set(ByVal Value As Integer)
            If msData.Wiegand_IC_Start <> Value Then
                msData.Wiegand_IC_Start = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_EvenParity_Bits As Integer
        Get
            Return msData.Wiegand_EvenParity_Bits
        End Get
        Set(ByVal Value As Integer)
            ' Even- and odd-parity bit counts and start positions are four independent integers;
            ' changing one never adjusts another.
            If msData.Wiegand_EvenParity_Bits <> Value Then
                msData.Wiegand_EvenParity_Bits = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_EvenParity_Start As Integer
        Get
            Return msData.Wiegand_EvenParity_Start
        End Get
        Set(ByVal Value As Integer)
            If msData.Wiegand_EvenParity_Start <> Value Then
                msData.Wiegand_EvenParity_Start = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_OddParity_Bits As Integer
        Get
            Return msData.Wiegand_OddParity_Bits
        End Get
        Set(ByVal Value As Integer)
            If msData.Wiegand_OddParity_Bits <> Value Then
                msData.Wiegand_OddParity_Bits = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_OddParity_Start As Integer
        Get
            Return msData.Wiegand_OddParity_Start
        End Get
        Set(ByVal Value As Integer)
            If msData.Wiegand_OddParity_Start <> Value Then
                msData.Wiegand_OddParity_Start = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_Corporate As Boolean
        Get
            Return msData.Wiegand_Corporate
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_Corporate <> Value Then
                msData.Wiegand_Corporate = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_StepParityBy2 As Boolean
        Get
            Return msData.Wiegand_StepParityBy2
        End Get
        Set(ByVal Value As Boolean)
            ' None of this class's setters touch mbDownload, so card-type edits only ever raise
            ' the dirty and audit flags.
            If msData.Wiegand_StepParityBy2 <> Value Then
                msData.Wiegand_StepParityBy2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_Enable37bit_4 As Boolean
        Get
            Return msData.Wiegand_Enable37bit_4
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_Enable37bit_4 <> Value Then
                msData.Wiegand_Enable37bit_4 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_Enable37bit_2 As Boolean
        Get
            Return msData.Wiegand_Enable37bit_2
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_Enable37bit_2 <> Value Then
                msData.Wiegand_Enable37bit_2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_EnableFASCN As Boolean
        Get
            Return msData.Wiegand_EnableFASCN
        End Get
        Set(ByVal Value As Boolean)
            ' The FASCN-related flags, here and in Wiegand_Convert200bitFASCNto128bit, are stored
            ' independently; setting one does not set or clear the other.
            If msData.Wiegand_EnableFASCN <> Value Then
                msData.Wiegand_EnableFASCN = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_SpecialFormat As Boolean
        Get
            Return msData.Wiegand_SpecialFormat
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_SpecialFormat <> Value Then
                msData.Wiegand_SpecialFormat = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_ReverseBitPattern As Boolean
        Get
            Return msData.Wiegand_ReverseBitPattern
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_ReverseBitPattern <> Value Then
                msData.Wiegand_ReverseBitPattern = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_LargeEncodedID As Boolean
        Get
            Return msData.Wiegand_LargeEncodedID
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_LargeEncodedID <> Value Then
                msData.Wiegand_LargeEncodedID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_ReverseBitStream As Boolean
        Get
            Return msData.Wiegand_ReverseBitStream
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_ReverseBitStream <> Value Then
                msData.Wiegand_ReverseBitStream = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_Enable37bitSpecialParity As Boolean
        Get
            Return msData.Wiegand_Enable37bitSpecialParity
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_Enable37bitSpecialParity <> Value Then
                msData.Wiegand_Enable37bitSpecialParity = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Wiegand_Convert200bitFASCNto128bit As Boolean
        Get
            Return msData.Wiegand_Convert200bitFASCNto128bit
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_Convert200bitFASCNto128bit <> Value Then
                msData.Wiegand_Convert200bitFASCNto128bit = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The final Wiegand flag in the property list, though in ParamString it is also the final
    ''' value of all forty-one.
    ''' </summary>
    Public Property Wiegand_RequireMatchInDatabase As Boolean
        Get
            Return msData.Wiegand_RequireMatchInDatabase
        End Get
        Set(ByVal Value As Boolean)
            If msData.Wiegand_RequireMatchInDatabase <> Value Then
                msData.Wiegand_RequireMatchInDatabase = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Declared after the Wiegand flags, but in ParamString the two Mag_ special flags sit between
    ''' Wiegand_ReverseBitPattern and Wiegand_LargeEncodedID.
    ''' </summary>
    Public Property Mag_SpecialFormat As Boolean
        Get
            Return msData.Mag_SpecialFormat
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mag_SpecialFormat <> Value Then
                msData.Mag_SpecialFormat = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    Public Property Mag_ReverseBitPattern As Boolean
        Get
            Return msData.Mag_ReverseBitPattern
        End Get
        Set(ByVal Value As Boolean)
            If msData.Mag_ReverseBitPattern <> Value Then
                msData.Mag_ReverseBitPattern = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Shown read-only and marked advanced in the property grid; the provider attribute names
    ''' DynamicDisabler as the callback for adjusting its attributes.
    ''' </summary>
    <Category("Audit")> _
<System.ComponentModel.ReadOnly(True)> _
<DisplayName("Universal Serial Number")> _
<AdvancedPropertyAttribute(True)> _
<Description("Represents the sequential increment each time this object is saved.")> _
<PropertyAttributesProvider("DynamicDisabler")> _
    Public Property USN As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal value As Long)
            ' Any USN change sets mbAudit before the new value is stored, and also marks the
            ' object dirty.
            If msData.USN <> value Then
                mbAudit = True
                msData.USN = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim loDac As New DAC

            ' Single quotes in the key are doubled so the ID stays inside one SQL string literal,
            ' e.g. a'b becomes 'a''b'.
            If loDac.execReader("exec usp_CardType_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                loDac.LoadSchema()
                ' The reader is moved onto the card-type row before LoadObject maps its columns
                ' onto this object.
                loDac.mdataReader.Read()
                loDac.LoadObject(Me)
                ' Card formats are loaded after the parent row into the lazily created collection.
                loDac.LoadCollection(Me.CardFormatCollection, New cCardFormat, True)
            Else
                Return False
            End If
            loDac = Nothing
        Catch ex As Exception
            ' Failures anywhere in the load collapse to False, so callers cannot tell a query
            ' failure from a mapping error.
            Return False
        End Try
        Return True
    End Function
    Public Overrides Function ParamString() As String
        ' The position of each value matters: USN is the 32nd of 41 entries, not the last, and the
        ' ten values after it follow a different order from the property declarations. A new field
        ' must go where the consumer of this string expects it.
        Dim lsaAttributes() As Object = _
            {msData.CardTypeID, _
             msData.Description, _
             msData.FormatType, _
             msData.Wiegand_Enable64Bistatic, _
             msData.Mag_MinDigits, _
             msData.Mag_MaxDigits, _
             msData.Mag_FC_Length, _
             msData.Mag_FC_Start, _
             msData.Mag_FC_Supress, _
             msData.Mag_Card_Length, _
             msData.Mag_Card_Start, _
             msData.Mag_IC_Length, _
             msData.Mag_IC_Start, _
             msData.Mag_Corporate, _
             msData.Wiegand_Bits, _
             msData.Wiegand_FC_Length, _
             msData.Wiegand_FC_Start, _
             msData.Wiegand_FC_Supress, _
             msData.Wiegand_Card_Length, _
             msData.Wiegand_Card_Start, _
             msData.Wiegand_IC_Length, _
             msData.Wiegand_IC_Start, _
             msData.Wiegand_EvenParity_Bits, _
             msData.Wiegand_EvenParity_Start, _
             msData.Wiegand_OddParity_Bits, _
             msData.Wiegand_OddParity_Start, _
             msData.Wiegand_Corporate, _
             msData.Wiegand_StepParityBy2, _
             msData.Wiegand_Enable37bit_4, _
             msData.Wiegand_Enable37bit_2, _
             msData.Wiegand_EnableFASCN, _
             msData.USN, _
             msData.Wiegand_SpecialFormat, _
             msData.Wiegand_ReverseBitPattern, _
             msData.Mag_SpecialFormat, _
             msData.Mag_ReverseBitPattern, _
             msData.Wiegand_LargeEncodedID, _
             msData.Wiegand_ReverseBitStream, _
             msData.Wiegand_Enable37bitSpecialParity, _
             msData.Wiegand_Convert200bitFASCNto128bit, _
             msData.Wiegand_RequireMatchInDatabase}
        ' The cleaned string is built from the raw msData fields, not through the property
        ' getters.
        Return ObjectBase.CleanDataString(lsaAttributes)
    End Function
    Public Overrides Function PrimaryKeyString() As String
        ' An object without a key yields "" rather than a null-reference error.
        If Me.CardTypeID Is Nothing Then
            Return ""
        End If
        Return Me.CardTypeID.ToString
    End Function
    Public Overrides Sub NewPrimaryKey()
        ' Setting the key through the property means the new GUID marks the object dirty, but not
        ' audited, because the CardTypeID setter never sets mbAudit.
        CardTypeID = System.Guid.NewGuid.ToString
    End Sub
End Class
