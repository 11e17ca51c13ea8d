Imports System.ComponentModel
Imports ZenreRix

''' <summary>
''' Holds one cardholder's smart-card identity data in three groups (unsigned TWIC CHUID, signed
''' TWIC CHUID plus privacy key, and PIV CHUID with printed card details). It also holds the two
''' keys that tie the record to its cardholder. Every public setter follows one pattern: leave early
''' when the value is unchanged, otherwise store it and raise the inherited flags. No code in this
''' class ever clears mbDirty or mbAudit.
''' </summary>
<Serializable()> _
<TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
<ApplicationDeveloper("Jane Developer", "Example Software")> _
Public Class cCardHolderTWIC
    Inherits ObjectBase

    ''' <summary>
    ''' Read by DynamicDisabler each time it runs. While False, every property marked
    ''' AdvancedProperty(True) that routes through DynamicDisabler is hidden from the grid.
    ''' Properties without that attribute are not affected.
    ''' </summary>
    Public mbAdvanced As Boolean = False
    ''' <summary>
    ''' Backing store for every property. The properties and ParamString read and write it directly,
    ''' so no field is held twice in this class.
    ''' </summary>
    Private msData As sCardHolderTWIC

    ''' <summary>
    ''' Leaves msData at its default value. mClassName is set here because MyBase.New() runs first
    ''' and cannot know the derived name.
    ''' </summary>
    Public Sub New()
        ' Base construction runs first. The assignment on the next line then overwrites mClassName
        ' with this class's own name, whatever the base constructor left in it.
        MyBase.New()
        ' The same literal is set again in the sData constructor. Renaming the class means
        ' changing both places, or instances built the two ways would report different names.
        mClassName = "CardHolderTWIC"
    End Sub

    ''' <summary>
    ''' Assigning msData directly skips every setter. Data loaded this way raises neither mbDirty
    ''' nor mbAudit, so a freshly loaded record does not look changed.
    ''' </summary>
    Public Sub New(sData As sCardHolderTWIC)
        ' No per-field equality test, range check or conversion runs here. Strings, dates and byte
        ' arrays arrive in one assignment exactly as the caller built them, including any field
        ' left as Nothing.
        msData = sData
        ' This constructor has no explicit MyBase.New(). VB inserts an implicit call to the
        ' parameterless base constructor, so base construction has already run before this line
        ' executes.
        mClassName = "CardHolderTWIC"
    End Sub

    Public Sub New(ByVal reader As IDataReader)
    End Sub

    ''' <summary>
    ''' The two key properties raise only mbDirty, never mbAudit. Re-keying a record or moving it to
    ''' another cardholder is saved but not flagged for audit. Every card-data property below raises
    ''' both flags.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Description("The GUID of the CardholderTWIC object")> _
    Public Property CardHolderTWICID() As String
        Get
            ' PrimaryKeyString and NewPrimaryKey both go through this property rather than through
            ' msData. Any logic added to this getter or setter therefore also reaches those two
            ' methods. ParamString reads msData directly and bypasses it.
            Return msData.CardHolderTWICID
        End Get
        Set(ByVal Value As String)
            ' The VB String = operator treats Nothing and "" as equal. Switching between them
            ' exits here without raising a flag. The early exit is what keeps the flags from being
            ' raised when the grid writes back an unchanged value.
            If msData.CardHolderTWICID = Value Then Exit Property
            ' NewPrimaryKey arrives here with a freshly generated string. A new GUID will in
            ' practice differ from the stored key, so that call gets past the early exit and
            ' always reaches this store.
            msData.CardHolderTWICID = Value
            ' Only the save flag is touched. For a key change, mbAudit keeps whatever value it
            ' held before, so an audit check after re-keying reflects only earlier card-data
            ' edits.
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to the owning cardholder, stored as text. Nothing in this class checks that it
    ''' has GUID form, that it differs from CardHolderTWICID, or that such a cardholder exists.
    ''' ParamString sends it second, straight after the record key.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Description("The GUID of the Cardholder who owns this CardHolderTWIC object.")> _
    Public Property CardHolderID() As String
        Get
            ' Returned as stored. ParamString reads the same field from msData directly, so the
            ' getter and that method always see one value.
            Return msData.CardHolderID
        End Get
        Set(ByVal Value As String)
            ' Under Option Compare Binary the test is case-sensitive. An owner id retyped in
            ' different letter case therefore counts as a change and marks the record dirty even
            ' though it names the same owner.
            If msData.CardHolderID = Value Then Exit Property
            msData.CardHolderID = Value
            mbDirty = True
        End Set
    End Property

    ''' <summary>
    ''' The unsigned TWIC group carries Browsable(False) as well as the advanced attributes. Each of
    ''' its setters raises both mbDirty and mbAudit.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("CHUID")> _
    <Category("Unsigned TWIC Data")> _
    <Description(" A Federal Agency Smart Credential (FASC), such as a NIST standards compliant Personal Identity Verification (PIV) card, shall " & _
    "have a standardized token identification scheme called the Card Holder Unique Identifier (CHUID) which is " & _
    "to be used as the individual identifier.")> _
    Public Property TWICUnsignedCHUID() As String
        Get
            ' None of the unsigned-group values is passed to ParamString. They live only in
            ' msData, filled by the sData constructor or by these setters, and are read back here
            ' unchanged.
            Return msData.TWICUnsignedCHUID
        End Get
        Set(ByVal Value As String)
            ' String equality here is by content, unlike the two byte-array properties further
            ' down, which compare array references. Two separate String objects with the same text
            ' therefore exit early.
            If msData.TWICUnsignedCHUID = Value Then Exit Property
            msData.TWICUnsignedCHUID = Value
            ' From here down both flags go up together. For card data, a change raises mbDirty and
            ' mbAudit at once, and an unchanged value leaves both alone.
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Setting this text does not parse it into the numeric part properties that follow. Each part
    ''' has to be assigned on its own, and the text is not checked for length or digits.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Federal Agency Smart Credential Number")> _
    Public Property TWICUnsignedCHUIDFASCN() As String
        Get
            ' Returned exactly as stored, Nothing included. There is no fallback that rebuilds the
            ' text from the numeric parts when it is missing.
            Return msData.TWICUnsignedCHUIDFASCN
        End Get
        Set(ByVal Value As String)
            If msData.TWICUnsignedCHUIDFASCN = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCN = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The FASC-N parts are stored as Integer, so leading zeros are not kept. An agency code read
    ''' as "0012" is held as 12. The full text form stays in TWICUnsignedCHUIDFASCN, and that field
    ''' is not rebuilt from these parts.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN Agency Code")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Identifies the government agency issuing the credential.")> _
    Public Property TWICUnsignedCHUIDFASCNAgencyCode() As Integer
        Get
            ' An Integer part can never hold Nothing, so a part never assigned reads as 0. The
            ' grid shows that 0 like any real code, and it cannot be told apart from a code that
            ' really is zero.
            Return msData.TWICUnsignedCHUIDFASCNAgencyCode
        End Get
        Set(ByVal Value As Integer)
            ' Because 0 is a legal stored value, assigning 0 to a part that was never set exits
            ' here and raises no flag, while assigning 0 over a nonzero value raises both.
            If msData.TWICUnsignedCHUIDFASCNAgencyCode = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNAgencyCode = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Like the agency code, this is an Integer with no range check. Any value from -2,147,483,648
    ''' to 2,147,483,647 is stored as given, negatives included.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN System Code")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Identifies the system the card is enrolled in and is unique for each site.")> _
    Public Property TWICUnsignedCHUIDFASCNSystemCode() As Integer
        Get
            Return msData.TWICUnsignedCHUIDFASCNSystemCode
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICUnsignedCHUIDFASCNSystemCode = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNSystemCode = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Uniqueness of the number within a system is not enforced here. Two records may hold the same
    ''' credential number, and the setter does not look at other records.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN Credential Number")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Encoded by the issuing agency. For a given system no duplicate numbers are active.")> _
    Public Property TWICUnsignedCHUIDFASCNCredentialNumber() As Integer
        Get
            Return msData.TWICUnsignedCHUIDFASCNCredentialNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICUnsignedCHUIDFASCNCredentialNumber = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNCredentialNumber = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Each numeric part has its own early-exit test. Assigning all parts from one parsed FASC-N
    ''' raises the flags if any single part differs, and raises nothing if every part already
    ''' matches.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN Credential Series")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Credential Series (Series Code) - Field is available to reflect major system changes.")> _
    Public Property TWICUnsignedCHUIDFASCNCredentialSeries() As Integer
        Get
            Return msData.TWICUnsignedCHUIDFASCNCredentialSeries
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICUnsignedCHUIDFASCNCredentialSeries = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNCredentialSeries = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The description recommends 1, but the setter takes any Integer. A value of 0 or 2 is stored
    ''' and flagged in exactly the same way.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN Credential Issue")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Individual Credential Issue (Credential Code) - Recommend coding as a '1' always.")> _
    Public Property TWICUnsignedCHUIDFASCNIndividualCredentialIssue() As Integer
        Get
            Return msData.TWICUnsignedCHUIDFASCNIndividualCredentialIssue
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICUnsignedCHUIDFASCNIndividualCredentialIssue = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNIndividualCredentialIssue = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Long rather than Integer like the other FASC-N parts. Identifiers above Integer's
    ''' 2,147,483,647 still fit without overflow.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN Person Identifier")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Person Identifier- Numeric Code used by the identity source to uniquely identify the token carrier. " & _
    "(e.g. DoD EDI PN ID, TWIC credential number, NASA UUPIC).")> _
    Public Property TWICUnsignedCHUIDFASCNPersonIdentifier() As Long
        Get
            ' Returns a Long. Code that assigns the result to an Integer needs a narrowing
            ' conversion, which fails with an overflow for identifiers past 2,147,483,647.
            Return msData.TWICUnsignedCHUIDFASCNPersonIdentifier
        End Get
        Set(ByVal Value As Long)
            ' An Integer argument widens to Long without a cast, so callers holding the other
            ' parts as Integer can assign here directly, and the comparison is made in 64 bits.
            If msData.TWICUnsignedCHUIDFASCNPersonIdentifier = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNPersonIdentifier = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Integer category code. Its text twin is the next property, and a change to this number
    ''' raises both flags even if the text still shows the old category.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN Organizational Category")> _
    <Category("Unsigned TWIC Data")> _
    <Description("The")> _
    Public Property TWICUnsignedCHUIDFASCNOrganizationalCategory() As Integer
        Get
            Return msData.TWICUnsignedCHUIDFASCNOrganizationalCategory
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICUnsignedCHUIDFASCNOrganizationalCategory = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNOrganizationalCategory = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Stored separately from the numeric category above. Setting either one does not update the
    ''' other, so callers must keep the pair consistent themselves.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("Organizational Category As String")> _
    <Category("Unsigned TWIC Data")> _
    Public Property TWICUnsignedCHUIDFASCNOrganizationalCategoryAsString() As String
        Get
            Return msData.TWICUnsignedCHUIDFASCNOrganizationalCategoryAsString
        End Get
        Set(ByVal Value As String)
            If msData.TWICUnsignedCHUIDFASCNOrganizationalCategoryAsString = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNOrganizationalCategoryAsString = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Numeric organizational identifier. The string TWICUnsignedCHUIDOrganizationalIdentifier
    ''' further down can hold letters that this Integer cannot. No code links the two values in
    ''' either direction.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN Organizational Identifier")> _
    <Category("Unsigned TWIC Data")> _
    Public Property TWICUnsignedCHUIDFASCNOrganizationalIdentifier() As Integer
        Get
            Return msData.TWICUnsignedCHUIDFASCNOrganizationalIdentifier
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICUnsignedCHUIDFASCNOrganizationalIdentifier = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNOrganizationalIdentifier = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Free-text label paired with the numeric identifier above. It is stored as given; no lookup
    ''' from the number fills it in.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("Organizational Identifier Label")> _
    <Category("Unsigned TWIC Data")> _
    Public Property TWICUnsignedCHUIDFASCNOrganizationalIdentifierLabel() As String
        Get
            Return msData.TWICUnsignedCHUIDFASCNOrganizationalIdentifierLabel
        End Get
        Set(ByVal Value As String)
            If msData.TWICUnsignedCHUIDFASCNOrganizationalIdentifierLabel = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNOrganizationalIdentifierLabel = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Integer association code with a text twin in the next property. As with the organizational
    ''' category, only callers keep the pair in step.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN Organizational Association Category")> _
    <Category("Unsigned TWIC Data")> _
    Public Property TWICUnsignedCHUIDFASCNPersonOrganizationAssociationCategory() As Integer
        Get
            Return msData.TWICUnsignedCHUIDFASCNPersonOrganizationAssociationCategory
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICUnsignedCHUIDFASCNPersonOrganizationAssociationCategory = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNPersonOrganizationAssociationCategory = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Display text for the association category. The setter does not check it against the numeric
    ''' code, so the two can disagree after a partial edit.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("FASCN Organizational Association Category As String")> _
    <Category("Unsigned TWIC Data")> _
    Public Property TWICUnsignedCHUIDFASCNPersonOrganizationAssociationCategoryAsString() As String
        Get
            Return msData.TWICUnsignedCHUIDFASCNPersonOrganizationAssociationCategoryAsString
        End Get
        Set(ByVal Value As String)
            If msData.TWICUnsignedCHUIDFASCNPersonOrganizationAssociationCategoryAsString = Value Then Exit Property
            msData.TWICUnsignedCHUIDFASCNPersonOrganizationAssociationCategoryAsString = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' String agency code, separate from the Integer TWICUnsignedCHUIDFASCNAgencyCode. It can keep
    ''' letters and leading zeros, which the Integer part loses.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("Agency Code")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Optional TLV Record. Recommended when the SP 800-87 code for the government agency issuing the credential contains alpha characters")> _
    Public Property TWICUnsignedCHUIDAgencyCode() As String
        Get
            Return msData.TWICUnsignedCHUIDAgencyCode
        End Get
        Set(ByVal Value As String)
            If msData.TWICUnsignedCHUIDAgencyCode = Value Then Exit Property
            msData.TWICUnsignedCHUIDAgencyCode = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Text form that can carry letters. The Integer organizational identifier above is not derived
    ''' from it, and neither value is filled from the other.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("Organizational Identifier")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Optional TLV Record. Recommended when the SP 800-87 code for the FASC-N OI field contains alpha characters.")> _
    Public Property TWICUnsignedCHUIDOrganizationalIdentifier() As String
        Get
            Return msData.TWICUnsignedCHUIDOrganizationalIdentifier
        End Get
        Set(ByVal Value As String)
            If msData.TWICUnsignedCHUIDOrganizationalIdentifier = Value Then Exit Property
            msData.TWICUnsignedCHUIDOrganizationalIdentifier = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Held as String, so leading zeros survive. A nine-digit value such as 001234567 stays nine
    ''' characters here, where an Integer would hold 1234567.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("DUNS")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Optional TLV Record. Recommended when the FASC-N Agency Code = 9999. D&B DUNS number for non-federal FASC-N issuer.")> _
    Public Property TWICUnsignedCHUIDDUNS() As String
        Get
            Return msData.TWICUnsignedCHUIDDUNS
        End Get
        Set(ByVal Value As String)
            If msData.TWICUnsignedCHUIDDUNS = Value Then Exit Property
            msData.TWICUnsignedCHUIDDUNS = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Card-supplied identifier kept as text. It is unrelated to CardHolderTWICID, which
    ''' NewPrimaryKey generates, and assigning one never changes the other.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("GUID")> _
    <Category("Unsigned TWIC Data")> _
    <Description("A registered IPv6 address allocated to the CIO's office by ARIN and unique to the card.")> _
    Public Property TWICUnsignedCHUIDGUID() As String
        Get
            Return msData.TWICUnsignedCHUIDGUID
        End Get
        Set(ByVal Value As String)
            If msData.TWICUnsignedCHUIDGUID = Value Then Exit Property
            msData.TWICUnsignedCHUIDGUID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Text form of the expiry. TWICUnsignedCHUIDExpirationDateAsDate is an independent field, and
    ''' neither setter converts or updates the other.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("Expiration Date")> _
    <Category("Unsigned TWIC Data")> _
    <Description("Card expiration date, YYYYMMDD.")> _
    Public Property TWICUnsignedCHUIDExpirationDate() As String
        Get
            Return msData.TWICUnsignedCHUIDExpirationDate
        End Get
        Set(ByVal Value As String)
            ' No format check runs. A value not in the described eight-digit form is stored as
            ' given and compared by content like any other string.
            If msData.TWICUnsignedCHUIDExpirationDate = Value Then Exit Property
            msData.TWICUnsignedCHUIDExpirationDate = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Date field for the unsigned expiry. Date equality compares ticks and ignores Kind, so a
    ''' local and a UTC value with the same clock reading count as equal and exit early.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Browsable(False)> _
    <DisplayName("Expiration Date As Date")> _
    <Category("Unsigned TWIC Data")> _
    Public Property TWICUnsignedCHUIDExpirationDateAsDate() As Date
        Get
            Return msData.TWICUnsignedCHUIDExpirationDateAsDate
        End Get
        Set(ByVal Value As Date)
            ' Date is a value type, so this compares the actual date and time, not a reference.
            If msData.TWICUnsignedCHUIDExpirationDateAsDate = Value Then Exit Property
            ' Stored unchanged, including its Kind. Only the comparison above ignores Kind, so a
            ' value that passes the test keeps whatever Kind the caller gave it.
            msData.TWICUnsignedCHUIDExpirationDateAsDate = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Signed TWIC group. Unlike the unsigned group it has no Browsable(False), so visibility
    ''' depends only on DynamicDisabler for the properties marked advanced.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("CHUID")> _
    <Category("Signed TWIC Data")> _
    <Description(" A Federal Agency Smart Credential (FASC), such as a NIST standards compliant Personal Identity Verification (PIV) card, shall " & _
    "have a standardized token identification scheme called the Card Holder Unique Identifier (CHUID) which is " & _
    "to be used as the individual identifier.")> _
    Public Property TWICCHUID() As String
        Get
            ' Not among ParamString's values, unlike the signed FASC-N text and parts below it.
            ' Edits here are flagged but do not appear in that method's result.
            Return msData.TWICCHUID
        End Get
        Set(ByVal Value As String)
            If msData.TWICCHUID = Value Then Exit Property
            msData.TWICCHUID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Integer length value with no link to the length of TWICCHUID or of any byte array. The
    ''' setter stores any Integer, negatives included, and ParamString does not send it.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("CHUID Buffer length")> _
    <Category("Signed TWIC Data")> _
    <Description("Exists when a TLV record in addition to the FASC-N exists in the CHUID for contact File System and contact-less smart cards. The Buffer Length TLV record is defined in GSC-IS Section 8.3")> _
    Public Property TWICCHUIDBufferlength() As Integer
        Get
            Return msData.TWICCHUIDBufferlength
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICCHUIDBufferlength = Value Then Exit Property
            msData.TWICCHUIDBufferlength = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' First signed-group entry in ParamString, the 29th of its 45 values. The text is sent as
    ''' stored and is not parsed into the numeric parts that follow it in that list.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("FASCN")> _
    <Category("Signed TWIC Data")> _
    <Description("The Federal Agency Smart Credential Number (FASC-N) is the primary identification string to be used on all government issued credentials.")> _
    Public Property TWICCHUIDFASCN() As String
        Get
            Return msData.TWICCHUIDFASCN
        End Get
        Set(ByVal Value As String)
            If msData.TWICCHUIDFASCN = Value Then Exit Property
            msData.TWICCHUIDFASCN = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Binary form of the signed FASC-N. It is independent of the text form in TWICCHUIDFASCN;
    ''' setting one never converts or updates the other.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("FASCN Binary")> _
    <Category("Signed TWIC Data")> _
    <Description("This is the binary storage of the FASC-N. The Federal Agency Smart Credential Number (FASC-N) is the primary identification string to be used on all government issued credentials.")> _
    Public Property TWICCHUIDFASCNAsBinary() As Byte()
        Get
            ' Returns the stored array itself, since arrays are reference types. A caller that
            ' changes the bytes of the result changes this record's data without going through the
            ' setter.
            Return msData.TWICCHUIDFASCNAsBinary
        End Get
        Set(ByVal Value As Byte())
            ' Is compares array references, not contents. A different array with identical bytes
            ' still raises both flags. Changing bytes inside the array already held raises neither
            ' flag.
            If msData.TWICCHUIDFASCNAsBinary Is Value Then Exit Property
            ' The caller's array is kept by reference. Later edits the caller makes to it show up
            ' here, in FASCNBase64 and in the 44th value of ParamString.
            msData.TWICCHUIDFASCNAsBinary = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Derived on every read from the current TWICCHUIDFASCNAsBinary, with no setter, so it always
    ''' matches the stored bytes.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("FASCN Binary Base64")> _
    <Category("Signed TWIC Data")> _
    <Description("This is the binary storage of the FASC-N converted to Base64 encoding. The Federal Agency Smart Credential Number (FASC-N) is the primary identification string to be used on all government issued credentials.")> _
    Public ReadOnly Property FASCNBase64() As String
        Get
            ' Convert.ToBase64String throws on a Nothing array. The catch turns that into
            ' vbNullString, so an unset FASC-N reads as Nothing instead of breaking the grid. An
            ' empty array gives "".
            Try
                ' Every 3 bytes become 4 characters, and the last group is padded with '='. For
                ' example, 25 bytes give 36 characters.
                Return Convert.ToBase64String(TWICCHUIDFASCNAsBinary)
            Catch ex As Exception
                ' Any exception from the conversion ends up here, not only the one for a Nothing
                ' array. The property then reads as Nothing instead of raising.
                Return vbNullString
            End Try
        End Get
    End Property

    ''' <summary>
    ''' From here the signed FASC-N parts carry no AdvancedProperty attribute. DynamicDisabler never
    ''' hides them, whatever mbAdvanced holds.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <Description("Identifies the government agency issuing the credential.")> _
    <DisplayName("FASCN Agency Code")> _
    Public Property TWICCHUIDFASCNAgencyCode() As Integer
        Get
            ' Signed-group parts mirror the unsigned ones field for field but are stored
            ' separately. Filling the unsigned group does not fill these, and the reverse is also
            ' true.
            Return msData.TWICCHUIDFASCNAgencyCode
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the agency code already held, such as from a second read of the same
            ' credential, exits here. Rereading unchanged data therefore does not mark the record
            ' for audit.
            If msData.TWICCHUIDFASCNAgencyCode = Value Then Exit Property
            msData.TWICCHUIDFASCNAgencyCode = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Sent by ParamString as the third signed value, after the FASC-N text and the agency code.
    ''' The setter does no range check.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <Description("Identifies the system the card is enrolled in and is unique for each site.")> _
    <DisplayName("FASCN System Code")> _
    Public Property TWICCHUIDFASCNSystemCode() As Integer
        Get
            Return msData.TWICCHUIDFASCNSystemCode
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICCHUIDFASCNSystemCode = Value Then Exit Property
            msData.TWICCHUIDFASCNSystemCode = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Fourth signed value in ParamString. Its position in that list must stay fixed when fields
    ''' are added, or every later value shifts.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <Description("Encoded by the issuing agency. For a given system no duplicate numbers are active.")> _
    <DisplayName("FASCN Credential Number")> _
    Public Property TWICCHUIDFASCNCredentialNumber() As Integer
        Get
            Return msData.TWICCHUIDFASCNCredentialNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICCHUIDFASCNCredentialNumber = Value Then Exit Property
            msData.TWICCHUIDFASCNCredentialNumber = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Fifth in the signed block of ParamString. No check ties it to the other parts or to the
    ''' FASC-N text.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <Description("Credential Series (Series Code) - Field is available to reflect major system changes.")> _
    <DisplayName("FASCN Credential Series")> _
    Public Property TWICCHUIDFASCNCredentialSeries() As Integer
        Get
            Return msData.TWICCHUIDFASCNCredentialSeries
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICCHUIDFASCNCredentialSeries = Value Then Exit Property
            msData.TWICCHUIDFASCNCredentialSeries = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is accepted, though the description recommends 1. A part never assigned reads as
    ''' 0 until a value is set.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <Description("Individual Credential Issue (Credential Code) - Recommend coding as a 1 always.")> _
    <DisplayName("FASCN Individual Credential Issue")> _
    Public Property TWICCHUIDFASCNIndividualCredentialIssue() As Integer
        Get
            Return msData.TWICCHUIDFASCNIndividualCredentialIssue
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICCHUIDFASCNIndividualCredentialIssue = Value Then Exit Property
            msData.TWICCHUIDFASCNIndividualCredentialIssue = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Long for the same reason as the unsigned person identifier: values above Integer's
    ''' 2,147,483,647 must fit.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <Description("Person Identifier- Numeric Code used by the identity source to uniquely identify the token carrier. " & _
    "(e.g. DoD EDI PN ID, TWIC credential number, NASA UUPIC).")> _
    <DisplayName("FASCN Person Identifier")> _
    Public Property TWICCHUIDFASCNPersonIdentifier() As Long
        Get
            Return msData.TWICCHUIDFASCNPersonIdentifier
        End Get
        Set(ByVal Value As Long)
            ' Seventh entry in the signed block of ParamString, passed there boxed as a Long. An
            ' Integer argument widens before this comparison.
            If msData.TWICCHUIDFASCNPersonIdentifier = Value Then Exit Property
            msData.TWICCHUIDFASCNPersonIdentifier = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Numeric category code. ParamString sends it directly before its text twin, as the 36th and
    ''' 37th values, so both reach the saved values together.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <DisplayName("FASCN Organizational Category")> _
    Public Property TWICCHUIDFASCNOrganizationalCategory() As Integer
        Get
            Return msData.TWICCHUIDFASCNOrganizationalCategory
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICCHUIDFASCNOrganizationalCategory = Value Then Exit Property
            msData.TWICCHUIDFASCNOrganizationalCategory = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property
    ''' <summary>
    ''' Text twin of the numeric category above. No setter here updates one from the other.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <DisplayName("Organizational Category As String")> _
    Public Property TWICCHUIDFASCNOrganizationalCategoryAsString() As String
        Get
            Return msData.TWICCHUIDFASCNOrganizationalCategoryAsString
        End Get
        Set(ByVal Value As String)
            If msData.TWICCHUIDFASCNOrganizationalCategoryAsString = Value Then Exit Property
            msData.TWICCHUIDFASCNOrganizationalCategoryAsString = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Integer form only. This one is ParamString's 38th value, while the text organizational
    ''' identifier of this group further down is not sent by that method.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <DisplayName("FASCN Organizational Identifier")> _
    Public Property TWICCHUIDFASCNOrganizationalIdentifier() As Integer
        Get
            Return msData.TWICCHUIDFASCNOrganizationalIdentifier
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICCHUIDFASCNOrganizationalIdentifier = Value Then Exit Property
            msData.TWICCHUIDFASCNOrganizationalIdentifier = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property
    ''' <summary>
    ''' Sent right after the numeric identifier in ParamString, as the 39th of its 45 values. It is
    ''' stored as given, with no lookup.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <DisplayName("Organizational Identifier Label")> _
    Public Property TWICCHUIDFASCNOrganizationalIdentifierLabel() As String
        Get
            Return msData.TWICCHUIDFASCNOrganizationalIdentifierLabel
        End Get
        Set(ByVal Value As String)
            If msData.TWICCHUIDFASCNOrganizationalIdentifierLabel = Value Then Exit Property
            msData.TWICCHUIDFASCNOrganizationalIdentifierLabel = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The 40th ParamString value. Its text twin follows as the 41st, and the two are set
    ''' independently.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <DisplayName("FASCN Organizational Association Category")> _
    Public Property TWICCHUIDFASCNPersonOrganizationAssociationCategory() As Integer
        Get
            Return msData.TWICCHUIDFASCNPersonOrganizationAssociationCategory
        End Get
        Set(ByVal Value As Integer)
            If msData.TWICCHUIDFASCNPersonOrganizationAssociationCategory = Value Then Exit Property
            msData.TWICCHUIDFASCNPersonOrganizationAssociationCategory = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Display text stored as given. A Nothing held here is placed into ParamString's array as
    ''' Nothing.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <DisplayName("FASCN Organizational Association Category As String")> _
    Public Property TWICCHUIDFASCNPersonOrganizationAssociationCategoryAsString() As String
        Get
            Return msData.TWICCHUIDFASCNPersonOrganizationAssociationCategoryAsString
        End Get
        Set(ByVal Value As String)
            If msData.TWICCHUIDFASCNPersonOrganizationAssociationCategoryAsString = Value Then Exit Property
            msData.TWICCHUIDFASCNPersonOrganizationAssociationCategoryAsString = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("Agency Code")> _
    <Category("Signed TWIC Data")> _
    <Description("Recommended when the SP 800-87 code for the government agency issuing the credential contains alpha characters.")> _
    Public Property TWICCHUIDAgencyCode() As String
        Get
            Return msData.TWICUnsignedCHUIDAgencyCode
        End Get
        Set(ByVal Value As String)
            If msData.TWICUnsignedCHUIDAgencyCode = Value Then Exit Property
            msData.TWICUnsignedCHUIDAgencyCode = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Text form that can hold letters. It is kept apart from the Integer
    ''' TWICCHUIDFASCNOrganizationalIdentifier, and no conversion runs either way.
    ''' </summary>
    <DisplayName("Organizational Identifier")> _
    <Category("Signed TWIC Data")> _
    <Description("Recommended when the SP 800-87 code for the FASC-N OI field contains alpha characters.")> _
    Public Property TWICCHUIDOrganizationalIdentifier() As String
        Get
            Return msData.TWICCHUIDOrganizationalIdentifier
        End Get
        Set(ByVal Value As String)
            If msData.TWICCHUIDOrganizationalIdentifier = Value Then Exit Property
            msData.TWICCHUIDOrganizationalIdentifier = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' String, like the unsigned DUNS, so leading zeros are kept. It is a separate field from
    ''' TWICUnsignedCHUIDDUNS, and setting one leaves the other as it was.
    ''' </summary>
    <DisplayName("DUNS")> _
    <Category("Signed TWIC Data")> _
    <Description("Recommended when the FASC-N Agency Code = 9999. D&B DUNS number for non-federal FASC-N issuer.")> _
    Public Property TWICCHUIDDUNS() As String
        Get
            Return msData.TWICCHUIDDUNS
        End Get
        Set(ByVal Value As String)
            If msData.TWICCHUIDDUNS = Value Then Exit Property
            msData.TWICCHUIDDUNS = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Text form of the signed expiry. TWICCHUIDExpirationDateAsDate is held separately, and
    ''' neither setter updates the other.
    ''' </summary>
    <DisplayName("Expiration Date")> _
    <Category("Signed TWIC Data")> _
    <Description("Card expiration date, YYYYMMDD.")> _
    Public Property TWICCHUIDExpirationDate() As String
        Get
            Return msData.TWICCHUIDExpirationDate
        End Get
        Set(ByVal Value As String)
            ' Any text is accepted, with no length or calendar check and no conversion.
            ' ParamString sends it as its 42nd value, just before the Date form.
            If msData.TWICCHUIDExpirationDate = Value Then Exit Property
            msData.TWICCHUIDExpirationDate = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Marked advanced, so it is shown only while mbAdvanced is True. It is a byte array, so it is
    ''' also passed as-is into ParamString.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <DisplayName("TWIC Privacy Key")> _
    <Description("The TWIC Privacy Key is required to decipher the reference biometric template of the cardholder.")> _
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property TWICPrivacyKey() As Byte()
        Get
            ' Returns the stored array reference. Code holding the result can alter the key bytes
            ' without raising either flag.
            Return msData.TWICPrivacyKey
        End Get
        Set(ByVal Value As Byte())
            ' Reference comparison, as with the FASC-N bytes. Replacing the array raises the
            ' flags; editing its contents in place does not.
            If msData.TWICPrivacyKey Is Value Then Exit Property
            ' The caller's array becomes the stored one. ParamString later passes this same array
            ' as its 45th and last value.
            msData.TWICPrivacyKey = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Read-only view derived from TWICPrivacyKey on every read. Clearing the key changes this
    ''' value the next time it is read.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <DisplayName("TWIC Privacy Key Base64")> _
    <Description("The TWIC Privacy Key is required to decipher the reference biometric template of the cardholder.  Base64 encoded.")> _
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    Public ReadOnly Property TWICPrivacyKeyBase64() As String
        Get
            ' A Nothing key makes ToBase64String throw. The catch returns vbNullString instead, so
            ' the property reads as Nothing.
            Try
                ' Every 3 key bytes give 4 characters. A 16-byte key gives 20 characters for its
                ' first 15 bytes and 4 more, ending in "==", for the last byte: 24 in all.
                Return Convert.ToBase64String(TWICPrivacyKey)
            Catch ex As Exception
                ' An empty array does not reach this line; it converts to "" instead. A Nothing
                ' key and an empty key therefore read differently here.
                Return vbNullString
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The last signed value before the two byte arrays in ParamString, the 43rd of 45, passed
    ''' there boxed as a Date.
    ''' </summary>
    <Category("Signed TWIC Data")> _
    <DisplayName("Expiration Date As Date")> _
    Public Property TWICCHUIDExpirationDateAsDate() As Date
        Get
            Return msData.TWICCHUIDExpirationDateAsDate
        End Get
        Set(ByVal Value As Date)
            ' Date equality counts every tick. A value that differs only in time of day, even by
            ' one second, still gets past this test and raises both flags.
            If msData.TWICCHUIDExpirationDateAsDate = Value Then Exit Property
            msData.TWICCHUIDExpirationDateAsDate = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property
    ''' <summary>
    ''' PIV group. Only PIVCHUID and PIVCHUIDBufferLength are advanced here; the remaining PIV CHUID
    ''' fields stay visible whatever mbAdvanced holds.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Category("PIV Data")> _
    <DisplayName("CHUID")> _
    <Description(" A Federal Agency Smart Credential (FASC), such as a NIST standards compliant Personal Identity Verification (PIV) card, shall " & _
    "have a standardized token identification scheme called the Card Holder Unique Identifier (CHUID) which is " & _
    "to be used as the individual identifier.")> _
    Public Property PIVCHUID() As String
        Get
            ' Not among ParamString's values. The PIV FASC-N text below is the first PIV value
            ' that method sends.
            Return msData.PIVCHUID
        End Get
        Set(ByVal Value As String)
            If msData.PIVCHUID = Value Then Exit Property
            msData.PIVCHUID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Integer with no range check and no tie to the length of PIVCHUID. It is not among
    ''' ParamString's values.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <Category("PIV Data")> _
    <DisplayName("Buffer Length")> _
    <Description("Exists when a TLV record in addition to the FASC-N exists in the CHUID for contact File System and contact-less smart cards. The Buffer Length TLV record is defined in GSC-IS Section 8.3")> _
    Public Property PIVCHUIDBufferLength() As Integer
        Get
            Return msData.PIVCHUIDBufferLength
        End Get
        Set(ByVal Value As Integer)
            If msData.PIVCHUIDBufferLength = Value Then Exit Property
            msData.PIVCHUIDBufferLength = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The third ParamString value, right after the two keys, and the start of the PIV block there.
    ''' It is not parsed into the numeric PIV parts that follow.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN")> _
    <Description("The Federal Agency Smart Credential Number (FASC-N) is the primary identification string to be used on all government issued credentials.")> _
    Public Property PIVCHUIDFASCN() As String
        Get
            Return msData.PIVCHUIDFASCN
        End Get
        Set(ByVal Value As String)
            If msData.PIVCHUIDFASCN = Value Then Exit Property
            msData.PIVCHUIDFASCN = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Separate from both TWIC agency codes; setting those leaves this one unchanged. It is the
    ''' fourth ParamString value.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN Agency Code")> _
    <Description("Identifies the government agency issuing the credential.")> _
    Public Property PIVCHUIDFASCNAgencyCode() As Integer
        Get
            Return msData.PIVCHUIDFASCNAgencyCode
        End Get
        Set(ByVal Value As Integer)
            If msData.PIVCHUIDFASCNAgencyCode = Value Then Exit Property
            msData.PIVCHUIDFASCNAgencyCode = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The fifth ParamString value. It has no range check, so any Integer, negatives included, is
    ''' stored.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN System Code")> _
    <Description("Identifies the system the card is enrolled in and is unique for each site.")> _
    Public Property PIVCHUIDFASCNSystemCode() As Integer
        Get
            Return msData.PIVCHUIDFASCNSystemCode
        End Get
        Set(ByVal Value As Integer)
            If msData.PIVCHUIDFASCNSystemCode = Value Then Exit Property
            msData.PIVCHUIDFASCNSystemCode = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The sixth ParamString value. Uniqueness across records is not checked here.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN Credential Number")> _
    <Description("Encoded by the issuing agency. For a given system no duplicate numbers are active.")> _
    Public Property PIVCHUIDFASCNCredentialNumber() As Integer
        Get
            Return msData.PIVCHUIDFASCNCredentialNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.PIVCHUIDFASCNCredentialNumber = Value Then Exit Property
            msData.PIVCHUIDFASCNCredentialNumber = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The seventh ParamString value, sent as a boxed Integer. Changing it leaves PIVCHUIDFASCN
    ''' untouched.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN Credential Series")> _
    <Description("Credential Series (Series Code) - Field is available to reflect major system changes.")> _
    Public Property PIVCHUIDFASCNCredentialSeries() As Integer
        Get
            Return msData.PIVCHUIDFASCNCredentialSeries
        End Get
        Set(ByVal Value As Integer)
            If msData.PIVCHUIDFASCNCredentialSeries = Value Then Exit Property
            msData.PIVCHUIDFASCNCredentialSeries = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The eighth ParamString value. Any Integer is stored, whatever the description recommends.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN Credential Issue")> _
    <Description("Individual Credential Issue (Credential Code) - Recommend coding as a '1' always.")> _
    Public Property PIVCHUIDFASCNIndividualCredentialIssue() As Integer
        Get
            Return msData.PIVCHUIDFASCNIndividualCredentialIssue
        End Get
        Set(ByVal Value As Integer)
            If msData.PIVCHUIDFASCNIndividualCredentialIssue = Value Then Exit Property
            msData.PIVCHUIDFASCNIndividualCredentialIssue = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Long so person identifiers beyond Integer's 2,147,483,647 fit.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN Person Identifier")> _
    <Description("Person Identifier- Numeric Code used by the identity source to uniquely identify the token carrier. " & _
    "(e.g. DoD EDI PN ID, TWIC credential number, NASA UUPIC).")> _
    Public Property PIVCHUIDFASCNPersonIdentifier() As Long
        Get
            Return msData.PIVCHUIDFASCNPersonIdentifier
        End Get
        Set(ByVal Value As Long)
            ' The ninth ParamString value. An Integer passed in widens to Long before the
            ' comparison, so no cast is needed.
            If msData.PIVCHUIDFASCNPersonIdentifier = Value Then Exit Property
            msData.PIVCHUIDFASCNPersonIdentifier = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The tenth ParamString value, followed as the eleventh by its text twin below. Neither setter
    ''' updates the other.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN Organizational Category")> _
    Public Property PIVCHUIDFASCNOrganizationalCategory() As Integer
        Get
            Return msData.PIVCHUIDFASCNOrganizationalCategory
        End Get
        Set(ByVal Value As Integer)
            If msData.PIVCHUIDFASCNOrganizationalCategory = Value Then Exit Property
            msData.PIVCHUIDFASCNOrganizationalCategory = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property
    ''' <summary>
    ''' Text twin of the PIV organizational category, and the eleventh ParamString value. It is
    ''' stored without any check against the number.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("Organizational Category As String")> _
    Public Property PIVCHUIDFASCNOrganizationalCategoryAsString() As String
        Get
            Return msData.PIVCHUIDFASCNOrganizationalCategoryAsString
        End Get
        Set(ByVal Value As String)
            If msData.PIVCHUIDFASCNOrganizationalCategoryAsString = Value Then Exit Property
            msData.PIVCHUIDFASCNOrganizationalCategoryAsString = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The twelfth ParamString value, in Integer form only. The alphanumeric
    ''' PIVCHUIDOrganizationalIdentifier further down is separate and is not sent by that method.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN Organizational Identifier")> _
    Public Property PIVCHUIDFASCNOrganizationalIdentifier() As Integer
        Get
            Return msData.PIVCHUIDFASCNOrganizationalIdentifier
        End Get
        Set(ByVal Value As Integer)
            If msData.PIVCHUIDFASCNOrganizationalIdentifier = Value Then Exit Property
            msData.PIVCHUIDFASCNOrganizationalIdentifier = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property
    ''' <summary>
    ''' The thirteenth ParamString value. It is stored as given, with no lookup from the numeric
    ''' identifier above.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("Organizational Identifier Label")> _
    Public Property PIVCHUIDFASCNOrganizationalIdentifierLabel() As String
        Get
            Return msData.PIVCHUIDFASCNOrganizationalIdentifierLabel
        End Get
        Set(ByVal Value As String)
            If msData.PIVCHUIDFASCNOrganizationalIdentifierLabel = Value Then Exit Property
            msData.PIVCHUIDFASCNOrganizationalIdentifierLabel = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The fourteenth ParamString value. Its text twin below is the fifteenth, and the two are kept
    ''' in step only by callers.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN Organizational Association Category")> _
    Public Property PIVCHUIDFASCNPersonOrganizationAssociationCategory() As Integer
        Get
            Return msData.PIVCHUIDFASCNPersonOrganizationAssociationCategory
        End Get
        Set(ByVal Value As Integer)
            If msData.PIVCHUIDFASCNPersonOrganizationAssociationCategory = Value Then Exit Property
            msData.PIVCHUIDFASCNPersonOrganizationAssociationCategory = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Text form of the PIV association category. The setter does not check it against the number,
    ''' and it is the last FASC-N part before the PIV expiry fields in ParamString.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("FASCN Organizational Association Category As String")> _
    Public Property PIVCHUIDFASCNPersonOrganizationAssociationCategoryAsString() As String
        Get
            Return msData.PIVCHUIDFASCNPersonOrganizationAssociationCategoryAsString
        End Get
        Set(ByVal Value As String)
            If msData.PIVCHUIDFASCNPersonOrganizationAssociationCategoryAsString = Value Then Exit Property
            msData.PIVCHUIDFASCNPersonOrganizationAssociationCategoryAsString = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' String form that can hold letters. It is not among ParamString's values, unlike the Integer
    ''' PIV agency code.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("Agency Code")> _
    <Description("Recommended when the SP 800-87 code for the government agency issuing the credential contains alpha characters")> _
    Public Property PIVCHUIDAgencyCode() As String
        Get
            Return msData.PIVCHUIDAgencyCode
        End Get
        Set(ByVal Value As String)
            If msData.PIVCHUIDAgencyCode = Value Then Exit Property
            msData.PIVCHUIDAgencyCode = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Alphanumeric identifier, separate from the Integer PIV organizational identifier. It is not
    ''' among ParamString's values.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("Organizational Identifier")> _
    <Description("Recommended when the SP 800-87 code for the FASC-N OI field contains alpha characters.")> _
    Public Property PIVCHUIDOrganizationalIdentifier() As String
        Get
            Return msData.PIVCHUIDOrganizationalIdentifier
        End Get
        Set(ByVal Value As String)
            If msData.PIVCHUIDOrganizationalIdentifier = Value Then Exit Property
            msData.PIVCHUIDOrganizationalIdentifier = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Kept as String, so leading zeros survive. It is not among ParamString's values.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("DUNS")> _
    <Description("Recommended when the FASC-N Agency Code = 9999. D&B DUNS number for non-federal FASC-N issuer.")> _
    Public Property PIVCHUIDDUNS() As String
        Get
            Return msData.PIVCHUIDDUNS
        End Get
        Set(ByVal Value As String)
            If msData.PIVCHUIDDUNS = Value Then Exit Property
            msData.PIVCHUIDDUNS = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Text form of the PIV expiry. PIVCHUIDExpirationDateAsDate is stored independently, and
    ''' neither setter converts to the other.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("Expiration Date")> _
    <Description("Card expiration date, YYYYMMDD.")> _
    Public Property PIVCHUIDExpirationDate() As String
        Get
            Return msData.PIVCHUIDExpirationDate
        End Get
        Set(ByVal Value As String)
            ' Any text is stored; no length or format check runs. The value goes to ParamString as
            ' its sixteenth entry.
            If msData.PIVCHUIDExpirationDate = Value Then Exit Property
            msData.PIVCHUIDExpirationDate = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The seventeenth ParamString value, directly after its text twin. Date comparison ignores
    ''' Kind, so switching a value between local and UTC with equal ticks raises nothing.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("Expiration Date As Date")> _
    Public Property PIVCHUIDExpirationDateAsDate() As Date
        Get
            Return msData.PIVCHUIDExpirationDateAsDate
        End Get
        Set(ByVal Value As Date)
            If msData.PIVCHUIDExpirationDateAsDate = Value Then Exit Property
            msData.PIVCHUIDExpirationDateAsDate = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' A card-supplied value held as String. It is separate from CardHolderTWICID, which is the
    ''' record key.
    ''' </summary>
    <Category("PIV Data")> _
    <DisplayName("CHUID GUID")> _
    <Description("A registered IPv6 address allocated to the CIO’s office by ARIN and unique to the card.")> _
    Public Property PIVCHUIDGUID() As String
        Get
            Return msData.PIVCHUIDGUID
        End Get
        Set(ByVal Value As String)
            ' Card data, so both flags rise, unlike the record key, which raises only mbDirty.
            ' ParamString does not send this value.
            If msData.PIVCHUIDGUID = Value Then Exit Property
            msData.PIVCHUIDGUID = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Whole printed-information value, marked advanced. The name, affiliation, expiry and serial
    ''' properties below are stored separately, and setting this one does not split or update them.
    ''' </summary>
    <AdvancedProperty(True)> _
    <PropertyAttributesProvider("DynamicDisabler")> _
    <DisplayName("Printed Information")> _
    <Category("PIV Printed Information")> _
    Public Property PIVPrintedInformation() As String
        Get
            ' Not among ParamString's values, while the split-out printed fields below are.
            Return msData.PIVPrintedInformation
        End Get
        Set(ByVal Value As String)
            If msData.PIVPrintedInformation = Value Then Exit Property
            msData.PIVPrintedInformation = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The eighteenth ParamString value and the first of the printed block. It is not built from
    ''' the first-name and last-name properties that follow.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("Name")> _
    Public Property PIVPrintedInformationName() As String
        Get
            Return msData.PIVPrintedInformationName
        End Get
        Set(ByVal Value As String)
            If msData.PIVPrintedInformationName = Value Then Exit Property
            msData.PIVPrintedInformationName = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The nineteenth ParamString value. It is stored independently of Name, so changing it leaves
    ''' the full name as it was.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("Last Name")> _
    Public Property PIVPrintedInformationNameLast() As String
        Get
            Return msData.PIVPrintedInformationNameLast
        End Get
        Set(ByVal Value As String)
            If msData.PIVPrintedInformationNameLast = Value Then Exit Property
            msData.PIVPrintedInformationNameLast = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The twentieth ParamString value, set and compared on its own like the last name.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("First Name")> _
    Public Property PIVPrintedInformationNameFirst() As String
        Get
            Return msData.PIVPrintedInformationNameFirst
        End Get
        Set(ByVal Value As String)
            If msData.PIVPrintedInformationNameFirst = Value Then Exit Property
            msData.PIVPrintedInformationNameFirst = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The 21st ParamString value, stored as given with no check against the organization fields
    ''' below.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("Employee Affilliation 1")> _
    Public Property PIVPrintedInformationEmployeeAffilliation1() As String
        Get
            Return msData.PIVPrintedInformationEmployeeAffilliation1
        End Get
        Set(ByVal Value As String)
            If msData.PIVPrintedInformationEmployeeAffilliation1 = Value Then Exit Property
            msData.PIVPrintedInformationEmployeeAffilliation1 = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The 22nd ParamString value, independent of the first affiliation.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("Employee Affilliation 2")> _
    Public Property PIVPrintedInformationEmployeeAffilliation2() As String
        Get
            Return msData.PIVPrintedInformationEmployeeAffilliation2
        End Get
        Set(ByVal Value As String)
            If msData.PIVPrintedInformationEmployeeAffilliation2 = Value Then Exit Property
            msData.PIVPrintedInformationEmployeeAffilliation2 = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' Text form of the printed expiry. PIVPrintedInformationExpirationDateAsDate is a separate
    ''' field, and the two are not kept in step by this class.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("Expiration Date")> _
    Public Property PIVPrintedInformationExpirationDate() As String
        Get
            Return msData.PIVPrintedInformationExpirationDate
        End Get
        Set(ByVal Value As String)
            ' The 23rd ParamString value. Any text is accepted, with no check against the Date
            ' field that follows.
            If msData.PIVPrintedInformationExpirationDate = Value Then Exit Property
            msData.PIVPrintedInformationExpirationDate = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The 24th ParamString value. Ticks are compared, so only a value that differs by at least one
    ''' tick gets past the early exit.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("Expiration Date As Date")> _
    Public Property PIVPrintedInformationExpirationDateAsDate() As Date
        Get
            Return msData.PIVPrintedInformationExpirationDateAsDate
        End Get
        Set(ByVal Value As Date)
            If msData.PIVPrintedInformationExpirationDateAsDate = Value Then Exit Property
            msData.PIVPrintedInformationExpirationDateAsDate = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The 25th ParamString value, held as String so that any leading zeros or letters in the
    ''' serial survive.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("Agency Card SerialNumber")> _
    Public Property PIVPrintedInformationAgencyCardSerialNumber() As String
        Get
            Return msData.PIVPrintedInformationAgencyCardSerialNumber
        End Get
        Set(ByVal Value As String)
            If msData.PIVPrintedInformationAgencyCardSerialNumber = Value Then Exit Property
            msData.PIVPrintedInformationAgencyCardSerialNumber = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The 26th ParamString value, stored as given.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("Issuer Identification")> _
    Public Property PIVPrintedInformationIssuerIdentification() As String
        Get
            Return msData.PIVPrintedInformationIssuerIdentification
        End Get
        Set(ByVal Value As String)
            If msData.PIVPrintedInformationIssuerIdentification = Value Then Exit Property
            msData.PIVPrintedInformationIssuerIdentification = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The 27th ParamString value, independent of the employee affiliations above.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("Organization Affliliation 1")> _
    Public Property PIVPrintedInformationOrganizationAffliliation1() As String
        Get
            Return msData.PIVPrintedInformationOrganizationAffliliation1
        End Get
        Set(ByVal Value As String)
            If msData.PIVPrintedInformationOrganizationAffliliation1 = Value Then Exit Property
            msData.PIVPrintedInformationOrganizationAffliliation1 = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property

    ''' <summary>
    ''' The 28th value and the last of the PIV printed block in ParamString. The signed TWIC FASC-N
    ''' text comes next in that list.
    ''' </summary>
    <Category("PIV Printed Information")> _
    <DisplayName("Organization Affliliation 2")> _
    Public Property PIVPrintedInformationOrganizationAffliliation2() As String
        Get
            Return msData.PIVPrintedInformationOrganizationAffliliation2
        End Get
        Set(ByVal Value As String)
            If msData.PIVPrintedInformationOrganizationAffliliation2 = Value Then Exit Property
            msData.PIVPrintedInformationOrganizationAffliliation2 = Value
            mbDirty = True
            mbAudit = True
        End Set
    End Property


    ''' <summary>
    ''' Goes through the CardHolderTWICID setter, so mbDirty is raised and mbAudit is not.
    ''' Guid.ToString gives the 36-character hyphenated form, 32 hex digits plus 4 hyphens.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ' Goes through the property setter rather than msData, so the key's equality test and flag
        ' rule apply. Calling it twice yields two different keys, with the second replacing the
        ' first.
        CardHolderTWICID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Builds the save values from msData directly, bypassing the property getters. The order is
    ''' fixed: the two keys, then the PIV CHUID parts and the PIV printed parts, then the signed
    ''' TWIC FASC-N parts and dates, with the FASC-N bytes and the privacy key last.
    ''' </summary>
    Public Overrides Function ParamString() As String
        ' Position in this array sets position in the result. Inserting, removing or reordering an
        ' entry shifts every value after it. Of the unsigned TWIC fields, PIVCHUID, the buffer
        ' lengths, PIVCHUIDGUID, PIVPrintedInformation and the agency, organizational identifier
        ' and DUNS strings, none appears in this list.
        Return (CleanDataString(New Object() {msData.CardHolderTWICID, msData.CardHolderID, msData.PIVCHUIDFASCN, msData.PIVCHUIDFASCNAgencyCode, msData.PIVCHUIDFASCNSystemCode, msData.PIVCHUIDFASCNCredentialNumber, msData.PIVCHUIDFASCNCredentialSeries, msData.PIVCHUIDFASCNIndividualCredentialIssue, msData.PIVCHUIDFASCNPersonIdentifier, msData.PIVCHUIDFASCNOrganizationalCategory, msData.PIVCHUIDFASCNOrganizationalCategoryAsString, msData.PIVCHUIDFASCNOrganizationalIdentifier, msData.PIVCHUIDFASCNOrganizationalIdentifierLabel, msData.PIVCHUIDFASCNPersonOrganizationAssociationCategory, msData.PIVCHUIDFASCNPersonOrganizationAssociationCategoryAsString, msData.PIVCHUIDExpirationDate, msData.PIVCHUIDExpirationDateAsDate, msData.PIVPrintedInformationName, msData.PIVPrintedInformationNameLast, msData.PIVPrintedInformationNameFirst, msData.PIVPrintedInformationEmployeeAffilliation1, msData.PIVPrintedInformationEmployeeAffilliation2, msData.PIVPrintedInformationExpirationDate, msData.PIVPrintedInformationExpirationDateAsDate, msData.PIVPrintedInformationAgencyCardSerialNumber, msData.PIVPrintedInformationIssuerIdentification, msData.PIVPrintedInformationOrganizationAffliliation1, msData.PIVPrintedInformationOrganizationAffliliation2, _
        msData.TWICCHUIDFASCN, msData.TWICCHUIDFASCNAgencyCode, msData.TWICCHUIDFASCNSystemCode, msData.TWICCHUIDFASCNCredentialNumber, msData.TWICCHUIDFASCNCredentialSeries, msData.TWICCHUIDFASCNIndividualCredentialIssue, msData.TWICCHUIDFASCNPersonIdentifier, msData.TWICCHUIDFASCNOrganizationalCategory, msData.TWICCHUIDFASCNOrganizationalCategoryAsString, msData.TWICCHUIDFASCNOrganizationalIdentifier, msData.TWICCHUIDFASCNOrganizationalIdentifierLabel, msData.TWICCHUIDFASCNPersonOrganizationAssociationCategory, msData.TWICCHUIDFASCNPersonOrganizationAssociationCategoryAsString, msData.TWICCHUIDExpirationDate, msData.TWICCHUIDExpirationDateAsDate, msData.TWICCHUIDFASCNAsBinary, msData.TWICPrivacyKey}))
    End Function

    ''' <summary>
    ''' Returns "" rather than Nothing when no key has been assigned, so callers always get a
    ''' string.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        ' Tests for Nothing only. A key already set to an empty string takes the Else branch and
        ' comes back unchanged.
        If CardHolderTWICID Is Nothing Then
            Return ""
        Else
            ' CardHolderTWICID is already a String, so ToString returns that same value.
            Return CardHolderTWICID.ToString
        End If
    End Function

    ''' <summary>
    ''' The grid finds this method by the name given in every
    ''' PropertyAttributesProvider("DynamicDisabler") attribute. Renaming it or changing its
    ''' signature breaks all of those bindings.
    ''' </summary>
    Public Sub DynamicDisabler(attbr As PropertyAttributes)
        ' Only properties marked advanced are changed here. For them, browsability follows
        ' mbAdvanced. Every other property keeps the visibility its own attributes give it.
        If attbr.IsAdvanced = True Then
            ' mbAdvanced is read at call time. Changing it alters visibility only when this method
            ' next runs for each advanced property.
            attbr.IsBrowsable = mbAdvanced
        End If
    End Sub

End Class
