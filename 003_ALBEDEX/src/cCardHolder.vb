Imports RenbeTra.SmartPropertyGrid
Imports ZenreRix

''' <summary>
''' The type converter lets SmartPropertyGrid apply PropertyOrder and the PropertyAttributesProvider
''' callbacks on this class. Serializable allows the object to be binary-serialized.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(PropertiesDeluxeTypeConverter))> _
<ApplicationDeveloper("Sample Developer", "Sample Software Co")> _
Public Class cCardHolder : Inherits ObjectBase
    ''' <summary>
    ''' Controls whether properties marked AdvancedProperty(True), such as CardHolderID and USN, are
    ''' shown. DynamicDisabler reads it, so set it before the grid loads this object.
    ''' </summary>
    Public mbAdvanced As Boolean
    ''' <summary>
    ''' Kept apart from msData: ParamString does not include it, and changing it raises no change
    ''' flag.
    ''' </summary>
    Private mbSkipAutoDownload As Boolean

    ''' <summary>
    ''' Grid positions passed to PropertyOrder on the properties below.
    ''' </summary>
    Private Const sortCardHolderID As Integer = 0
    ''' <summary>
    ''' The three name parts take positions 1 to 3, directly after the ID at 0, so they sort ahead
    ''' of every other field wherever the grid applies PropertyOrder.
    ''' </summary>
    Private Const sortFirstName As Integer = 1
    Private Const sortMiddleName As Integer = 2
    Private Const sortLastName As Integer = 3
    Private Const sortSSN As Integer = 4
    Private Const sortCardholderType As Integer = 5
    Private Const sortAccessGroupID As Integer = 6
    ''' <summary>
    ''' ActivationDate, ExpirationDate, NeverExpire and ExpirationReasonID take the consecutive
    ''' positions 7 to 10. TemporaryActivation, although it is in the same grid category, sits much
    ''' later at 27.
    ''' </summary>
    Private Const sortActivationDate As Integer = 7
    Private Const sortExpirationDate As Integer = 8
    Private Const sortNeverExpire As Integer = 9
    Private Const sortExpirationReasonID As Integer = 10
    Private Const sortUseADATiming As Integer = 11
    Private Const sortPINExempt As Integer = 12
    Private Const sortExemptFromAPB As Integer = 13
    Private Const sortUseCounter As Integer = 14
    Private Const sortChangeUseCount As Integer = 15
    Private Const sortGlobalLinkID As Integer = 16
    Private Const sortPIN As Integer = 17
    Private Const sortEnableBiometrics As Integer = 18
    Private Const sortEnableVaction As Integer = 19
    ''' <summary>
    ''' The vacation fields take 19 to 22. VacationStartDate (20) sorts before VacationDate (21),
    ''' and both sort before VacationDays (22).
    ''' </summary>
    Private Const sortVacationStartDate As Integer = 20
    Private Const sortVacationDate As Integer = 21
    Private Const sortVacationDays As Integer = 22
    Private Const sortEnableTempUpgrade As Integer = 23
    Private Const sortTemporaryDays As Integer = 24
    ''' <summary>
    ''' TempUpgradeDate takes 25 and TempUpgradeStartDate takes 26. The field shown as "Start Date"
    ''' therefore sorts ahead of the one shown as "Temporary Upgrade Start Date".
    ''' </summary>
    Private Const sortTempUpgradeDate As Integer = 25
    Private Const sortTempUpgradeStartDate As Integer = 26
    Private Const sortTemporaryActivation As Integer = 27
    Private Const sortTempUpgradeDays As Integer = 28
    Private Const sortCompanyAddress As Integer = 29
    Private Const sortCompanyCity As Integer = 30
    Private Const sortCompanyStateID As Integer = 31
    Private Const sortCompanyZip As Integer = 32
    Private Const sortCompanyWorkPhone As Integer = 33
    Private Const sortCompanyExtension As Integer = 34
    Private Const sortCompanyEmail As Integer = 35
    Private Const sortHireDate As Integer = 36
    Private Const sortDepartmentID As Integer = 37
    Private Const sortLocationID As Integer = 38
    Private Const sortCostCenterID As Integer = 39
    Private Const sortIsSupervisor As Integer = 40
    Private Const sortSupervisorID As Integer = 41
    ''' <summary>
    ''' UserLevel10 to UserLevel17 map onto 42 to 49, which is the numeric suffix plus 32. For
    ''' example, UserLevel13 sorts at 45.
    ''' </summary>
    Private Const sortUserLevel10 As Integer = 42
    Private Const sortUserLevel11 As Integer = 43
    Private Const sortUserLevel12 As Integer = 44
    Private Const sortUserLevel13 As Integer = 45
    Private Const sortUserLevel14 As Integer = 46
    Private Const sortUserLevel15 As Integer = 47
    Private Const sortUserLevel16 As Integer = 48
    Private Const sortUserLevel17 As Integer = 49
    ''' <summary>
    ''' Custom1 to Custom18 fill 50 to 67, so CustomN sorts at 49 + N. For example, Custom10 is 59
    ''' and Custom18 is 67.
    ''' </summary>
    Private Const sortCustom1 As Integer = 50
    Private Const sortCustom2 As Integer = 51
    Private Const sortCustom3 As Integer = 52
    Private Const sortCustom4 As Integer = 53
    Private Const sortCustom5 As Integer = 54
    Private Const sortCustom6 As Integer = 55
    Private Const sortCustom7 As Integer = 56
    Private Const sortCustom8 As Integer = 57
    Private Const sortCustom9 As Integer = 58
    Private Const sortCustom10 As Integer = 59
    Private Const sortCustom11 As Integer = 60
    Private Const sortCustom12 As Integer = 61
    Private Const sortCustom13 As Integer = 62
    Private Const sortCustom14 As Integer = 63
    Private Const sortCustom15 As Integer = 64
    Private Const sortCustom16 As Integer = 65
    Private Const sortCustom17 As Integer = 66
    Private Const sortCustom18 As Integer = 67
    Private Const sortHomePhone As Integer = 68
    Private Const sortHomeMobile As Integer = 69
    Private Const sortHomeAddress As Integer = 70
    Private Const sortHomeCity As Integer = 71
    Private Const sortHomeStateID As Integer = 72
    Private Const sortHomeEmail As Integer = 73
    Private Const sortHomeZipCode As Integer = 74
    ''' <summary>
    ''' The emergency-contact fields run from 75 to 82. Each contact-2 value is its contact-1
    ''' counterpart plus 4, for example Name at 75 and 79.
    ''' </summary>
    Private Const sortEmergencyContact1Name As Integer = 75
    Private Const sortEmergencyContact1RelationshipID As Integer = 76
    Private Const sortEmergencyContact1HomePhone As Integer = 77
    Private Const sortEmergencyContact1MobilePhone As Integer = 78
    Private Const sortEmergencyContact2Name As Integer = 79
    Private Const sortEmergencyContact2RelationshipID As Integer = 80
    Private Const sortEmergencyContact2HomePhone As Integer = 81
    Private Const sortEmergencyContact2MobilePhone As Integer = 82
    Private Const sortRelationshipID As Integer = 83
    Private Const sortNote As Integer = 84
    ''' <summary>
    ''' USN (85), LastModified (86) and AccountID (87) are adjacent. Their properties all sit in the
    ''' Audit category.
    ''' </summary>
    Private Const sortUSN As Integer = 85
    Private Const sortLastModified As Integer = 86
    Private Const sortAccountID As Integer = 87
    ''' <summary>
    ''' The five EntraGuard values run from 88 to 92. ParamString sends these fields in a different
    ''' order from this one.
    ''' </summary>
    Private Const sortEntraGuardID As Integer = 88
    Private Const sortEntraGuardPhoneNumber As Integer = 89
    Private Const sortEntraGuardDirectoryCode As Integer = 90
    Private Const sortEntraGuardDialSchedule As Integer = 91
    Private Const sortEntraGuardNameDisplay As Integer = 92
    ''' <summary>
    ''' 93 is the highest value here, so the Destination Dispatch type sorts after every other
    ''' property that uses these constants.
    ''' </summary>
    Private Const sortDestinationDispatchProperty As Integer = 93

    ''' <summary>
    ''' Every property below reads and writes this one sCardHolder, and ParamString reads it
    ''' directly.
    ''' </summary>
    Private msData As sCardHolder
    ''' <summary>
    ''' These collection fields are public alongside the lazy properties below. Reading a field
    ''' directly can give Nothing where the property would give an empty collection.
    ''' </summary>
    Public mCredentialCollection As CredentialCollection
    ''' <summary>
    ''' Each of these fields backs one of the six collection properties below. GetByKeyWithChildren
    ''' fills each one through its property and never through the field itself.
    ''' </summary>
    Public mCardHolderElevatorCollection As CardholderElevatorCollection
    Public mCardHolderLDAPCollection As CardHolderLDAPCollection
    Public mCardHolderLDAPGroupCollection As CardHolderLDAPGroupCollection
    Public mCardHolderTWICCollection As CardHolderTWICCollection
    Public mCardHolderAccessGroupCollection As CardHolderAccessGroupCollection
    ''' <summary>
    ''' One resource manager is shared by all instances. Its base name must match the embedded
    ''' Res_Strings resource in this assembly.
    ''' </summary>
    Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

#Region " Constructors "
    ''' <summary>
    ''' Starts a cardholder with an empty sCardHolder. CardHolderID stays unset until NewPrimaryKey
    ''' or a load assigns it.
    ''' </summary>
    Public Sub New()
        ' Both working constructors run the ObjectBase constructor first and then set the same
        ' mClassName text, "CardHolder".
        MyBase.new()
        ' Every property getter and setter dereferences msData, so it is assigned here before any
        ' other member can run.
        msData = New sCardHolder
        mClassName = "CardHolder"
    End Sub
    ''' <summary>
    ''' Wraps the given sCardHolder and raises no change flag.
    ''' </summary>
    Public Sub New(ByVal sData As sCardHolder)
        ' The caller's sCardHolder becomes the backing data as it is. This constructor skips the
        ' empty structure that the parameterless constructor builds.
        MyBase.new()
        msData = sData
        mClassName = "CardHolder"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub
#End Region

    ''' <summary>
    ''' XmlArrayItem sets the element name XmlSerializer writes for each item. Renaming it changes
    ''' the XML format. Browsable(False) keeps the collection out of the grid.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("Credential", GetType(cCredential))> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CredentialCollection() As CredentialCollection
        Get
            ' The collection is created on first read, so readers never receive Nothing from this
            ' property. Assigning Nothing through the setter lasts only until the next read.
            If mCredentialCollection Is Nothing Then
                ' None of the constructors create this collection, so the first read through this
                ' property is what brings it into existence.
                mCredentialCollection = New CredentialCollection
            End If
            Return mCredentialCollection
        End Get
        Set(ByVal value As CredentialCollection)
            ' Assigning a collection here raises none of mbDirty, mbAudit or mbDownload.
            ' ParamString never includes collections, so it is unaffected either way.
            mCredentialCollection = value
        End Set
    End Property
    ''' <summary>
    ''' This property uses the same lazy pattern as CredentialCollection. GetByKeyWithChildren loads
    ''' it fifth, after the access groups and before the LDAP groups.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("CardholderElevator", GetType(cCardholderElevator))> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CardholderElevatorCollection() As CardholderElevatorCollection
        Get
            If mCardHolderElevatorCollection Is Nothing Then
                mCardHolderElevatorCollection = New CardholderElevatorCollection
            End If
            Return mCardHolderElevatorCollection
        End Get
        Set(ByVal value As CardholderElevatorCollection)
            mCardHolderElevatorCollection = value
        End Set
    End Property
    ''' <summary>
    ''' GetByKeyWithChildren loads this collection second, straight after the credentials, from the
    ''' same reader.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("CardHolderLDAP", GetType(cCardHolderLDAP))> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CardHolderLDAPCollection() As CardHolderLDAPCollection
        Get
            If mCardHolderLDAPCollection Is Nothing Then
                mCardHolderLDAPCollection = New CardHolderLDAPCollection
            End If
            Return mCardHolderLDAPCollection
        End Get
        Set(ByVal value As CardHolderLDAPCollection)
            mCardHolderLDAPCollection = value
        End Set
    End Property
    ''' <summary>
    ''' GetByKeyWithChildren loads this collection sixth, as the last of the child collections it
    ''' fills.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("CardHolderLDAPGroup", GetType(cCardHolderLDAPGroup))> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CardHolderLDAPGroupCollection() As CardHolderLDAPGroupCollection
        Get
            If mCardHolderLDAPGroupCollection Is Nothing Then
                mCardHolderLDAPGroupCollection = New CardHolderLDAPGroupCollection
            End If
            Return mCardHolderLDAPGroupCollection
        End Get
        Set(ByVal value As CardHolderLDAPGroupCollection)
            mCardHolderLDAPGroupCollection = value
        End Set
    End Property
    ''' <summary>
    ''' GetByKeyWithChildren loads this collection third, between the LDAP and access-group
    ''' collections.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("CardHolderTWIC", GetType(cCardHolderTWIC))> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CardHolderTWICCollection() As CardHolderTWICCollection
        Get
            If mCardHolderTWICCollection Is Nothing Then
                mCardHolderTWICCollection = New CardHolderTWICCollection
            End If
            Return mCardHolderTWICCollection
        End Get
        Set(ByVal value As CardHolderTWICCollection)
            mCardHolderTWICCollection = value
        End Set
    End Property
    ''' <summary>
    ''' The element name "CardHolderAccess" differs from the item type name. Keep it, or existing
    ''' XML items will no longer map onto cCardHolderAccessGroup.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItem("CardHolderAccess", GetType(cCardHolderAccessGroup))> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CardHolderAccessGroupCollection() As CardHolderAccessGroupCollection
        Get
            ' GetByKeyWithChildren loads this collection fourth. Like the others, it reads it
            ' through this getter, so it is never handed Nothing.
            If mCardHolderAccessGroupCollection Is Nothing Then
                mCardHolderAccessGroupCollection = New CardHolderAccessGroupCollection
            End If
            Return mCardHolderAccessGroupCollection
        End Get
        Set(ByVal value As CardHolderAccessGroupCollection)
            mCardHolderAccessGroupCollection = value
        End Set
    End Property
    ''' <summary>
    ''' Shown read-only, and only in advanced mode. NewPrimaryKey fills it with a GUID string.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCardHolderID), _
    ComponentModel.ReadOnly(True), _
    AdvancedProperty(True), _
    ComponentModel.Description("The unique identifier (GUID) for this cardholder."), _
    ComponentModel.MergableProperty(False)> _
    Public Property CardHolderID() As String
        Get
            ' PrimaryKeyString and NewPrimaryKey both go through this property rather than the
            ' field. Any rule added here therefore also applies to key handling.
            Return msData.CardHolderID
        End Get
        Set(ByVal Value As String)
            ' Setters here and below raise flags only when the value really changes. VB string
            ' comparison treats Nothing and "" as equal, so replacing one with the other raises no
            ' flag. This setter marks the record for saving but not for audit.
            If msData.CardHolderID <> Value Then
                msData.CardHolderID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Mergeable, so one access group can be set for several selected cardholders at once. Shown as
    ''' a drop-down list.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortAccessGroupID), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ComponentModel.Description("The Access Group for this cardholder."), _
    ComponentModel.DisplayName("Access Group"), _
    ComponentModel.Category("Access Rights"), _
    ComponentModel.MergableProperty(True)> _
    Public Property AccessGroupID() As String
        Get
            ' ParamString sends this value at index 1, directly after the ID. The grid lists it at
            ' position 6 under Access Rights.
            Return msData.AccessGroupID
        End Get
        Set(ByVal Value As String)
            ' A change raises mbAudit and mbDirty but not mbDownload, unlike the hidden
            ' UserGroupID below, which raises all three.
            If msData.AccessGroupID <> Value Then
                mbAudit = True
                msData.AccessGroupID = Value
                mbDirty = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' This property has no PropertyAttributesProvider or PropertyOrder, so DynamicDisabler never
    ''' runs for it and advanced mode cannot make it visible. ParamString sends it at index 2.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Property UserGroupID() As String
        Get
            Return msData.UserGroupID
        End Get
        Set(ByVal Value As String)
            ' Hidden from the grid, yet a change raises all three flags. An assignment made in
            ' code is therefore saved, audited and queued for download.
            If msData.UserGroupID <> Value Then
                msData.UserGroupID = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' This property is mergeable by default because it has no MergableProperty attribute, so one
    ''' cost center can be set across several cardholders. ParamString sends it at index 3.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCostCenterID), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ComponentModel.Description("The Cost Center for this cardholder."), _
    ComponentModel.DisplayName("Cost Center"), _
    ComponentModel.Category("Company")> _
    Public Property CostCenterID() As String
        Get
            Return msData.CostCenterID
        End Get
        Set(ByVal Value As String)
            If msData.CostCenterID <> Value Then
                msData.CostCenterID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The property is shown in the grid under Activation Dates, yet its setter raises only
    ''' mbDirty. A new reason gets no audit or download mark, unlike ExpirationDate. ParamString
    ''' sends it at index 4.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortExpirationReasonID), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ComponentModel.Description("The Expiration Reason for this cardholder."), _
    ComponentModel.DisplayName("Expiration Reason"), _
    ComponentModel.Category("Activation Dates")> _
    Public Property ExpirationReasonID() As String
        Get
            Return msData.ExpirationReasonID
        End Get
        Set(ByVal Value As String)
            If msData.ExpirationReasonID <> Value Then
                msData.ExpirationReasonID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This property is a list-style editor at position 38 in the Company category, and it is
    ''' mergeable by default. A change raises mbDirty and mbAudit. ParamString sends it at index 5.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortLocationID), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ComponentModel.Description("The Location for this cardholder."), _
    ComponentModel.DisplayName("Location"), _
    ComponentModel.Category("Company")> _
    Public Property LocationID() As String
        Get
            Return msData.LocationID
        End Get
        Set(ByVal Value As String)
            If msData.LocationID <> Value Then
                msData.LocationID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Holds a combination of enumCardholderDDCardholderType bits rather than one member. Build it
    ''' with CombineDDCardholderTypes and read it with the IsDDCardholderType functions. A change is
    ''' saved, audited and queued for download.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortDestinationDispatchProperty), _
    ComponentModel.Description("Cardholder Type for Destination Dispatch."), _
    ComponentModel.DisplayName("Destination Dispatch Cardholder Type"), _
        ComponentModel.Category("DestinationDispatch")> _
    Public Property DestinationDispatchCardholderType() As Byte
        Get
            Return  msData.DDCardholderType
        End Get
        Set(ByVal value As Byte)
            ' Example: going from 2 (Disability) to 6 (Disability plus VIP) counts as a change, so
            ' all three flags are raised. Writing 6 again raises nothing. ParamString sends this
            ' byte last, at index 100.
            If msData.DDCardholderType <> value Then
                msData.DDCardholderType = value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the two emergency-contact relationship fields, this one has no list editor, and it
    ''' cannot be merged. ParamString sends it at index 6, and the grid lists it at position 83.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortRelationshipID), _
    ComponentModel.Description("The Relationship for this cardholder."), _
    ComponentModel.DisplayName("Relationship"), _
    ComponentModel.Category("Company"), _
    ComponentModel.MergableProperty(False)> _
    Public Property RelationshipID() As String
        Get
            Return msData.RelationshipID
        End Get
        Set(ByVal Value As String)
            If msData.RelationshipID <> Value Then
                msData.RelationshipID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' MergableProperty(False), here and on other per-person fields, keeps the property out of the
    ''' grid while several cardholders are edited together.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortFirstName), _
    ComponentModel.Description("The First Name assigned to this CardHolder."), _
    ComponentModel.MergableProperty(False), _
    ComponentModel.DisplayName("First Name"), _
    ComponentModel.Category("General")> _
    Public Property First_Name() As String
        Get
            Return msData.First_Name
        End Get
        Set(ByVal Value As String)
            ' Names raise mbAudit and mbDirty but never mbDownload, so renaming a cardholder
            ' leaves the download flag as it was. ParamString sends First_Name at index 7.
            If msData.First_Name <> Value Then
                mbAudit = True
                msData.First_Name = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This property follows the same flag pattern as First_Name. It sorts at position 2 in
    ''' General, and ParamString sends it at index 8.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortMiddleName), _
    ComponentModel.Description("The Middle Name assigned to this CardHolder."), _
    ComponentModel.MergableProperty(False), _
    ComponentModel.DisplayName("Middle Name"), _
    ComponentModel.Category("General")> _
    Public Property Middle_Name() As String
        Get
            Return msData.Middle_Name
        End Get
        Set(ByVal Value As String)
            If msData.Middle_Name <> Value Then
                mbAudit = True
                msData.Middle_Name = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This property follows the same flag pattern as First_Name. It sorts at position 3 in
    ''' General, and ParamString sends it at index 9.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortLastName), _
    ComponentModel.Description("The Last Name assigned to this CardHolder."), _
    ComponentModel.MergableProperty(False), _
    ComponentModel.DisplayName("Last Name"), _
    ComponentModel.Category("General")> _
    Public Property Last_Name() As String
        Get
            Return msData.Last_Name
        End Get
        Set(ByVal Value As String)
            If msData.Last_Name <> Value Then
                mbAudit = True
                msData.Last_Name = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' PIN cannot be merged, so multi-selection editing leaves each cardholder's own value alone. A
    ''' change raises all three flags, and ParamString sends it at index 10.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortPIN), _
    ComponentModel.Category("Credentials"), _
    ComponentModel.MergableProperty(False), _
    ComponentModel.DisplayName("PIN")> _
    Public Property PIN() As String
        Get
            Return msData.PIN
        End Get
        Set(ByVal Value As String)
            ' PINExempt is a separate field, and nothing here reads it. Setting a PIN does not
            ' clear an exemption, and an exemption does not blank the PIN.
            If msData.PIN <> Value Then
                mbAudit = True
                msData.PIN = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This setter stores the date on the cardholder only. It does not touch CredentialCollection.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortActivationDate), _
    ComponentModel.Category("Activation Dates"), _
    ComponentModel.Description("The Activation Date assigned to this CardHolder. The same Activation Date applies to all Credentials owned by this CardHolder."), _
    ComponentModel.DisplayName("Activation Date")> _
    Public Property ActivationDate() As Date
        Get
            Return msData.ActivationDate
        End Get
        Set(ByVal Value As Date)
            ' Date values compare on their full date and time, so moving only the time of day
            ' still counts as a change and raises all three flags. ParamString sends this value at
            ' index 11.
            If msData.ActivationDate <> Value Then
                mbAudit = True
                msData.ActivationDate = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored on the cardholder only, like ActivationDate. No ordering against ActivationDate is
    ''' enforced here.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortExpirationDate), _
    ComponentModel.Category("Activation Dates"), _
    ComponentModel.Description("The Expire Date assigned to this CardHolder. The same Expire Date applies to all Credentials owned by this CardHolder."), _
    ComponentModel.DisplayName("Expire Date")> _
    Public Property ExpirationDate() As Date
        Get
            ' This property is sent at index 12, straight after ActivationDate, so the two dates
            ' travel as a pair in the saved parameters.
            Return msData.ExpirationDate
        End Get
        Set(ByVal Value As Date)
            ' NeverExpire is not consulted here, so an expiration date can be stored and flagged
            ' even while NeverExpire is True.
            If msData.ExpirationDate <> Value Then
                mbAudit = True
                msData.ExpirationDate = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' VacationDate cannot be merged, while VacationStartDate and VacationDays can. Each vacation
    ''' value therefore has to be set per cardholder. ParamString sends this one at index 13.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortVacationDate), _
    ComponentModel.Category("Vacation Settings"), _
    ComponentModel.Description("The Vacation Date assigned to this CardHolder. The same Vacation Date applies to all Credentials owned by this CardHolder."), _
    ComponentModel.DisplayName("Vacation Date"), _
    ComponentModel.MergableProperty(False)> _
    Public Property VacationDate() As Date
        Get
            Return msData.VacationDate
        End Get
        Set(ByVal Value As Date)
            If msData.VacationDate <> Value Then
                mbAudit = True
                msData.VacationDate = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Shown as "Start Date", but this is a separate field from TempUpgradeStartDate below. Both
    ''' are saved and downloaded.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortTempUpgradeDate), _
    ComponentModel.Category("Temporary Upgrade Settings"), _
    ComponentModel.DisplayName("Start Date"), _
    ComponentModel.MergableProperty(False)> _
    Public Property TempUpgradeDate() As Date
        Get
            ' ParamString sends this value at index 14, well before TempUpgradeStartDate at index
            ' 25. Keep each one in its own slot.
            Return msData.TempUpgradeDate
        End Get
        Set(ByVal Value As Date)
            If msData.TempUpgradeDate <> Value Then
                mbAudit = True
                msData.TempUpgradeDate = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored independently of ExpirationDate. Setting it does not clear or change the date.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
     PropertyOrder(sortNeverExpire), _
     ComponentModel.Category("Activation Dates"), _
     ComponentModel.DisplayName("Never Expire")> _
    Public Property NeverExpire() As Boolean
        Get
            ' ParamString sends this value at index 15. Like the other option flags, a change
            ' raises mbAudit, mbDirty and mbDownload.
            Return msData.NeverExpire
        End Get
        Set(ByVal Value As Boolean)
            If msData.NeverExpire <> Value Then
                mbAudit = True
                msData.NeverExpire = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This property is listed under Activation Dates, but its order value of 27 sits between the
    ''' temporary upgrade numbers. ParamString sends it at index 16.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
     PropertyOrder(sortTemporaryActivation), _
     ComponentModel.Category("Activation Dates"), _
     ComponentModel.DisplayName("Temporary")> _
    Public Property TemporaryActivation() As Boolean
        Get
            Return msData.TemporaryActivation
        End Get
        Set(ByVal Value As Boolean)
            If msData.TemporaryActivation <> Value Then
                mbAudit = True
                msData.TemporaryActivation = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Any Integer is accepted, including zero and negative values.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
     PropertyOrder(sortTemporaryDays), _
     ComponentModel.Category("Activation Dates"), _
     ComponentModel.DisplayName("Temporary Days")> _
    Public Property TemporaryDays() As Integer
        Get
            ' This field shares the grid text "Temporary Days" with TempUpgradeDays. ParamString
            ' keeps the two apart, at index 17 here and index 26 there.
            Return msData.TemporaryDays
        End Get
        Set(ByVal Value As Integer)
            If msData.TemporaryDays <> Value Then
                mbAudit = True
                msData.TemporaryDays = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This property sorts at position 13 under Options. ParamString sends it at index 18. A change
    ''' raises all three flags.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortExemptFromAPB), _
    ComponentModel.Category("Options"), _
    ComponentModel.DisplayName("Exempt From APB")> _
    Public Property ExemptFromAPB() As Boolean
        Get
            Return msData.ExemptFromAPB
        End Get
        Set(ByVal Value As Boolean)
            If msData.ExemptFromAPB <> Value Then
                mbAudit = True
                msData.ExemptFromAPB = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property sorts at position 11 under Options. ParamString sends it at index 19. A change
    ''' raises all three flags.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUseADATiming), _
    ComponentModel.Category("Options"), _
    ComponentModel.DisplayName("Use ADA/DDA Timing")> _
    Public Property UseADATiming() As Boolean
        Get
            Return msData.UseADATiming
        End Get
        Set(ByVal Value As Boolean)
            If msData.UseADATiming <> Value Then
                mbAudit = True
                msData.UseADATiming = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This property sorts at position 12, between ADA timing and the APB exemption. ParamString
    ''' sends it at index 20.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortPINExempt), _
    ComponentModel.Category("Options"), _
    ComponentModel.DisplayName("PIN Exempt")> _
    Public Property PINExempt() As Boolean
        Get
            Return msData.PINExempt
        End Get
        Set(ByVal Value As Boolean)
            If msData.PINExempt <> Value Then
                mbAudit = True
                msData.PINExempt = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The name's spelling matches the sCardHolder field and the sort constant; renaming one means
    ''' renaming all three.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEnableVaction), _
    ComponentModel.Category("Vacation Settings"), _
    ComponentModel.Description("Enables the Vacation settings for the cardholder."), _
    ComponentModel.DisplayName("Enable Vacation")> _
    Public Property EnableVaction() As Boolean
        Get
            ' This switch is stored apart from the three vacation values, and switching it off
            ' leaves them unchanged. ParamString sends it at index 21.
            Return msData.EnableVaction
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableVaction <> Value Then
                mbAudit = True
                msData.EnableVaction = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The switch cannot be merged, and it does not clear the temporary upgrade dates or days when
    ''' it is turned off. ParamString sends it at index 22.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEnableTempUpgrade), _
    ComponentModel.Category("Temporary Upgrade Settings"), _
    ComponentModel.DisplayName("Enable Temporary Upgrade"), _
    ComponentModel.MergableProperty(False)> _
    Public Property EnableTempUpgrade() As Boolean
        Get
            Return msData.EnableTempUpgrade
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableTempUpgrade <> Value Then
                mbAudit = True
                msData.EnableTempUpgrade = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike VacationDate, this field is mergeable by default, so one start date can be applied to
    ''' several selected cardholders. ParamString sends it at index 23.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortVacationStartDate), _
    ComponentModel.Category("Vacation Settings"), _
    ComponentModel.Description("The start date of the Vacation for the cardholder."), _
    ComponentModel.DisplayName("Vacation Start Date")> _
    Public Property VacationStartDate() As Date
        Get
            Return msData.VacationStartDate
        End Get
        Set(ByVal Value As Date)
            If msData.VacationStartDate <> Value Then
                mbAudit = True
                msData.VacationStartDate = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Not derived from VacationStartDate or VacationDate; each of the three is stored as entered.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortVacationDays), _
    ComponentModel.Category("Vacation Settings"), _
    ComponentModel.Description("The number of days of the Vacation for the cardholder."), _
    ComponentModel.DisplayName("Vacation Days")> _
    Public Property VacationDays() As Integer
        Get
            ' Any Integer is stored, including zero and negative values. ParamString sends it at
            ' index 24, after VacationStartDate.
            Return msData.VacationDays
        End Get
        Set(ByVal Value As Integer)
            If msData.VacationDays <> Value Then
                mbAudit = True
                msData.VacationDays = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This field cannot be merged. ParamString sends it at index 25, directly before
    ''' TempUpgradeDays.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortTempUpgradeStartDate), _
    ComponentModel.Category("Temporary Upgrade Settings"), _
    ComponentModel.DisplayName("Temporary Upgrade Start Date"), _
    ComponentModel.MergableProperty(False)> _
    Public Property TempUpgradeStartDate() As Date
        Get
            Return msData.TempUpgradeStartDate
        End Get
        Set(ByVal Value As Date)
            If msData.TempUpgradeStartDate <> Value Then
                mbAudit = True
                msData.TempUpgradeStartDate = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Shares the display name "Temporary Days" with TemporaryDays in another category, so both
    ''' receive the same translation.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortTempUpgradeDays), _
    ComponentModel.Category("Temporary Upgrade Settings"), _
    ComponentModel.DisplayName("Temporary Days"), _
    ComponentModel.MergableProperty(False)> _
    Public Property TempUpgradeDays() As Integer
        Get
            ' This property is not derived from either temporary upgrade date. ParamString sends
            ' it at index 26, the last of the date and option group.
            Return msData.TempUpgradeDays
        End Get
        Set(ByVal Value As Integer)
            If msData.TempUpgradeDays <> Value Then
                mbAudit = True
                msData.TempUpgradeDays = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Audited and saved but not queued for download.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortSSN), _
    ComponentModel.MergableProperty(False), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("SSN")> _
    Public Property SSN() As String
        Get
            ' The grid lists SSN at position 4, next to the names, while ParamString sends it at
            ' index 27. Grid order and parameter order are independent.
            Return msData.SSN
        End Get
        Set(ByVal Value As String)
            If msData.SSN <> Value Then
                mbAudit = True
                msData.SSN = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The home contact fields raise mbAudit and mbDirty only. ParamString sends this one at index
    ''' 28.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortHomeAddress), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Home Street Address")> _
    Public Property HomeAddress() As String
        Get
            Return msData.HomeAddress
        End Get
        Set(ByVal Value As String)
            If msData.HomeAddress <> Value Then
                mbAudit = True
                msData.HomeAddress = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This property follows the same flag pattern as HomeAddress. ParamString sends it at index
    ''' 29.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortHomeCity), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Home City")> _
    Public Property HomeCity() As String
        Get
            Return msData.HomeCity
        End Get
        Set(ByVal Value As String)
            If msData.HomeCity <> Value Then
                mbAudit = True
                msData.HomeCity = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is a list-style editor under Contact. ParamString sends the stored ID text at index 30.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortHomeStateID), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Home State")> _
    Public Property HomeStateID() As String
        Get
            Return msData.HomeStateID
        End Get
        Set(ByVal Value As String)
            If msData.HomeStateID <> Value Then
                mbAudit = True
                msData.HomeStateID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This property is sorted last of the home fields, at position 74, but ParamString sends it at
    ''' index 31, before the phone numbers.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortHomeZipCode), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Home Zip Code")> _
    Public Property HomeZipCode() As String
        Get
            Return msData.HomeZipCode
        End Get
        Set(ByVal Value As String)
            If msData.HomeZipCode <> Value Then
                mbAudit = True
                msData.HomeZipCode = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 32. The grid places it first among the home fields, at
    ''' position 68.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortHomePhone), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Home Phone")> _
    Public Property HomePhone() As String
        Get
            Return msData.HomePhone
        End Get
        Set(ByVal Value As String)
            If msData.HomePhone <> Value Then
                mbAudit = True
                msData.HomePhone = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 33, and a change raises mbAudit and mbDirty.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortHomeMobile), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Home Mobile Phone")> _
    Public Property HomeMobile() As String
        Get
            Return msData.HomeMobile
        End Get
        Set(ByVal Value As String)
            If msData.HomeMobile <> Value Then
                mbAudit = True
                msData.HomeMobile = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 34, and a change raises mbAudit and mbDirty.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortHomeEmail), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Home Email Address")> _
    Public Property HomeEmail() As String
        Get
            Return msData.HomeEmail
        End Get
        Set(ByVal Value As String)
            If msData.HomeEmail <> Value Then
                mbAudit = True
                msData.HomeEmail = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The four values for contact 1 are sent at indices 35 to 38, in the same order as their grid
    ''' positions 75 to 78.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEmergencyContact1Name), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Emergency Contact Name (1)")> _
    Public Property EmergencyContact1Name() As String
        Get
            Return msData.EmergencyContact1Name
        End Get
        Set(ByVal Value As String)
            If msData.EmergencyContact1Name <> Value Then
                mbAudit = True
                msData.EmergencyContact1Name = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is a list-style editor like the cardholder's own RelationshipID would be. ParamString
    ''' sends it at index 36.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEmergencyContact1RelationshipID), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Emergency Contact Relationship (1)")> _
    Public Property EmergencyContact1RelationshipID() As String
        Get
            Return msData.EmergencyContact1RelationshipID
        End Get
        Set(ByVal Value As String)
            If msData.EmergencyContact1RelationshipID <> Value Then
                mbAudit = True
                msData.EmergencyContact1RelationshipID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 37, and a change raises mbAudit and mbDirty.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEmergencyContact1HomePhone), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Emergency Contact Home Phone (1)")> _
    Public Property EmergencyContact1HomePhone() As String
        Get
            Return msData.EmergencyContact1HomePhone
        End Get
        Set(ByVal Value As String)
            If msData.EmergencyContact1HomePhone <> Value Then
                mbAudit = True
                msData.EmergencyContact1HomePhone = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 38, the last of the contact-1 values.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEmergencyContact1MobilePhone), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Emergency Contact Mobile Phone (1)")> _
    Public Property EmergencyContact1MobilePhone() As String
        Get
            Return msData.EmergencyContact1MobilePhone
        End Get
        Set(ByVal Value As String)
            If msData.EmergencyContact1MobilePhone <> Value Then
                mbAudit = True
                msData.EmergencyContact1MobilePhone = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The four values for contact 2 are sent at indices 39 to 42. Each one is its contact-1
    ''' counterpart's index plus 4.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEmergencyContact2Name), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Emergency Contact Name (2)")> _
    Public Property EmergencyContact2Name() As String
        Get
            Return msData.EmergencyContact2Name
        End Get
        Set(ByVal Value As String)
            If msData.EmergencyContact2Name <> Value Then
                mbAudit = True
                msData.EmergencyContact2Name = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is a list-style editor. ParamString sends it at index 40.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEmergencyContact2RelationshipID), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Emergency Contact Relationship (2)")> _
    Public Property EmergencyContact2RelationshipID() As String
        Get
            Return msData.EmergencyContact2RelationshipID
        End Get
        Set(ByVal Value As String)
            If msData.EmergencyContact2RelationshipID <> Value Then
                mbAudit = True
                msData.EmergencyContact2RelationshipID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 41, and a change raises mbAudit and mbDirty.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEmergencyContact2HomePhone), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Emergency Contact Home Phone (2)")> _
    Public Property EmergencyContact2HomePhone() As String
        Get
            Return msData.EmergencyContact2HomePhone
        End Get
        Set(ByVal Value As String)
            If msData.EmergencyContact2HomePhone <> Value Then
                mbAudit = True
                msData.EmergencyContact2HomePhone = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 42, the last of the emergency-contact values.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEmergencyContact2MobilePhone), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Emergency Contact Mobile Phone (2)")> _
    Public Property EmergencyContact2MobilePhone() As String
        Get
            Return msData.EmergencyContact2MobilePhone
        End Get
        Set(ByVal Value As String)
            If msData.EmergencyContact2MobilePhone <> Value Then
                mbAudit = True
                msData.EmergencyContact2MobilePhone = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the grid. A change is saved but not audited.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortIsSupervisor), _
    ComponentModel.Browsable(False), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Is Supervisor")> _
    Public Property IsSupervisor() As Boolean
        Get
            ' The property has a PropertyAttributesProvider but is Browsable(False).
            ' DynamicDisabler therefore leaves it hidden and skips translation for it, because it
            ' is not marked advanced. ParamString sends it at index 43.
            Return msData.IsSupervisor
        End Get
        Set(ByVal Value As Boolean)
            If msData.IsSupervisor <> Value Then
                msData.IsSupervisor = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Grouped with the company fields in the grid, but listed near the end of ParamString.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCompanyAddress), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Company Name")> _
    Public Property CompanyName() As String
        Get
            ' ParamString sends this value at index 93, after AccountID, and a change raises
            ' mbAudit and mbDirty.
            Return msData.CompanyName
        End Get
        Set(ByVal Value As String)
            If msData.CompanyName <> Value Then
                mbAudit = True
                msData.CompanyName = Value
                mbDirty = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' ParamString sends this value at index 44, the first of the company contact fields.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCompanyAddress), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Company Street Address")> _
    Public Property CompanyAddress() As String
        Get
            Return msData.CompanyAddress
        End Get
        Set(ByVal Value As String)
            If msData.CompanyAddress <> Value Then
                mbAudit = True
                msData.CompanyAddress = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 45, and a change raises mbAudit and mbDirty.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCompanyCity), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Company City")> _
    Public Property CompanyCity() As String
        Get
            Return msData.CompanyCity
        End Get
        Set(ByVal Value As String)
            If msData.CompanyCity <> Value Then
                mbAudit = True
                msData.CompanyCity = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike HomeStateID, this property has no list editor, so the grid shows plain text.
    ''' ParamString sends it at index 46.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCompanyStateID), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Company State")> _
    Public Property CompanyStateID() As String
        Get
            Return msData.CompanyStateID
        End Get
        Set(ByVal Value As String)
            If msData.CompanyStateID <> Value Then
                mbAudit = True
                msData.CompanyStateID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 47, and a change raises mbAudit and mbDirty.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCompanyZip), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Company Zip Code")> _
    Public Property CompanyZip() As String
        Get
            Return msData.CompanyZip
        End Get
        Set(ByVal Value As String)
            If msData.CompanyZip <> Value Then
                mbAudit = True
                msData.CompanyZip = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 48, and a change raises mbAudit and mbDirty.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCompanyWorkPhone), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Company Work Phone")> _
    Public Property CompanyWorkPhone() As String
        Get
            Return msData.CompanyWorkPhone
        End Get
        Set(ByVal Value As String)
            If msData.CompanyWorkPhone <> Value Then
                mbAudit = True
                msData.CompanyWorkPhone = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 49, directly after the work phone.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCompanyExtension), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Company Work Extension")> _
    Public Property CompanyExtension() As String
        Get
            Return msData.CompanyExtension
        End Get
        Set(ByVal Value As String)
            If msData.CompanyExtension <> Value Then
                mbAudit = True
                msData.CompanyExtension = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends this value at index 50, the last of the company contact fields.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCompanyEmail), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Company Email Address")> _
    Public Property CompanyEmail() As String
        Get
            Return msData.CompanyEmail
        End Get
        Set(ByVal Value As String)
            If msData.CompanyEmail <> Value Then
                mbAudit = True
                msData.CompanyEmail = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like the other dates, a change of time of day alone counts as a change. It raises only
    ''' mbAudit and mbDirty, not mbDownload. ParamString sends it at index 51.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortHireDate), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Hire Date")> _
    Public Property HireDate() As Date
        Get
            Return msData.HireDate
        End Get
        Set(ByVal Value As Date)
            If msData.HireDate <> Value Then
                mbAudit = True
                msData.HireDate = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is a list-style editor. ParamString sends the stored ID text at index 52.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortDepartmentID), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Department")> _
    Public Property DepartmentID() As String
        Get
            Return msData.DepartmentID
        End Get
        Set(ByVal Value As String)
            If msData.DepartmentID <> Value Then
                mbAudit = True
                msData.DepartmentID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Hidden from the grid. A change is saved but not audited.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortSupervisorID), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ComponentModel.Browsable(False), _
    ComponentModel.Category("Company"), _
    ComponentModel.DisplayName("Supervisor")> _
    Public Property SupervisorID() As String
        Get
            ' The property is Browsable(False) and not advanced, so DynamicDisabler keeps it
            ' hidden. ParamString sends it at index 53.
            Return msData.SupervisorID
        End Get
        Set(ByVal Value As String)
            If msData.SupervisorID <> Value Then
                msData.SupervisorID = Value
                mbDirty = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Hidden from the grid, yet a change is saved and audited. It is not queued for download.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Property LayoutTemplateID() As String
        Get
            ' There is no PropertyAttributesProvider, so DynamicDisabler is never called for this
            ' property. ParamString sends it at index 54.
            Return msData.LayoutTemplateID
        End Get
        Set(ByVal Value As String)
            If msData.LayoutTemplateID <> Value Then
                msData.LayoutTemplateID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This property has the same flags as LayoutTemplateID and no PropertyOrder. ParamString sends
    ''' it at index 55.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Property EncodingFormatID() As String
        Get
            Return msData.EncodingFormatID
        End Get
        Set(ByVal Value As String)
            If msData.EncodingFormatID <> Value Then
                msData.EncodingFormatID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Audited and queued for download, like the other option flags.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEnableBiometrics), _
    ComponentModel.Category("Biometrics"), _
    ComponentModel.DisplayName("Enable Biometrics")> _
    Public Property EnableBiometrics() As Boolean
        Get
            ' This property sorts at position 18 under Biometrics. ParamString sends it at index
            ' 56, just before the custom fields.
            Return msData.EnableBiometrics
        End Get
        Set(ByVal Value As Boolean)
            If msData.EnableBiometrics <> Value Then
                mbAudit = True
                msData.EnableBiometrics = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The eighteen custom fields are free text. A change is saved and audited, and none of them is
    ''' queued for download.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom1), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 1")> _
    Public Property Custom1() As String
        Get
            ' ParamString sends CustomN at index 56 + N. For example, Custom1 goes at 57 and
            ' Custom18 at 74.
            Return msData.Custom1
        End Get
        Set(ByVal Value As String)
            If msData.Custom1 <> Value Then
                msData.Custom1 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom2), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 2")> _
    Public Property Custom2() As String
        Get
            ' Custom2 is sent at index 58 and sorts at position 51.
            Return msData.Custom2
        End Get
        Set(ByVal Value As String)
            If msData.Custom2 <> Value Then
                msData.Custom2 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom3), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 3")> _
    Public Property Custom3() As String
        Get
            ' Custom3 is sent at index 59 and sorts at position 52.
            Return msData.Custom3
        End Get
        Set(ByVal Value As String)
            If msData.Custom3 <> Value Then
                msData.Custom3 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom4), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 4")> _
    Public Property Custom4() As String
        Get
            ' Custom4 is sent at index 60 and sorts at position 53.
            Return msData.Custom4
        End Get
        Set(ByVal Value As String)
            If msData.Custom4 <> Value Then
                msData.Custom4 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom5), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 5")> _
    Public Property Custom5() As String
        Get
            ' Custom5 is sent at index 61 and sorts at position 54.
            Return msData.Custom5
        End Get
        Set(ByVal Value As String)
            If msData.Custom5 <> Value Then
                msData.Custom5 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom6), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 6")> _
    Public Property Custom6() As String
        Get
            ' Custom6 is sent at index 62 and sorts at position 55.
            Return msData.Custom6
        End Get
        Set(ByVal Value As String)
            If msData.Custom6 <> Value Then
                msData.Custom6 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom7), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 7")> _
    Public Property Custom7() As String
        Get
            ' Custom7 is sent at index 63 and sorts at position 56.
            Return msData.Custom7
        End Get
        Set(ByVal Value As String)
            If msData.Custom7 <> Value Then
                msData.Custom7 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom8), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 8")> _
    Public Property Custom8() As String
        Get
            ' Custom8 is sent at index 64 and sorts at position 57.
            Return msData.Custom8
        End Get
        Set(ByVal Value As String)
            If msData.Custom8 <> Value Then
                msData.Custom8 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom9), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 9")> _
    Public Property Custom9() As String
        Get
            ' Custom9 is sent at index 65 and sorts at position 58.
            Return msData.Custom9
        End Get
        Set(ByVal Value As String)
            If msData.Custom9 <> Value Then
                msData.Custom9 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom10), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 10")> _
    Public Property Custom10() As String
        Get
            ' Custom10 is sent at index 66 and sorts at position 59.
            Return msData.Custom10
        End Get
        Set(ByVal Value As String)
            If msData.Custom10 <> Value Then
                msData.Custom10 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom11), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 11")> _
    Public Property Custom11() As String
        Get
            ' Custom11 is sent at index 67 and sorts at position 60.
            Return msData.Custom11
        End Get
        Set(ByVal Value As String)
            If msData.Custom11 <> Value Then
                msData.Custom11 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom12), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 12")> _
    Public Property Custom12() As String
        Get
            ' Custom12 is sent at index 68 and sorts at position 61.
            Return msData.Custom12
        End Get
        Set(ByVal Value As String)
            If msData.Custom12 <> Value Then
                msData.Custom12 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom13), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 13")> _
    Public Property Custom13() As String
        Get
            ' Custom13 is sent at index 69 and sorts at position 62.
            Return msData.Custom13
        End Get
        Set(ByVal Value As String)
            If msData.Custom13 <> Value Then
                msData.Custom13 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom14), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 14")> _
    Public Property Custom14() As String
        Get
            ' Custom14 is sent at index 70 and sorts at position 63.
            Return msData.Custom14
        End Get
        Set(ByVal Value As String)
            If msData.Custom14 <> Value Then
                msData.Custom14 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom15), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 15")> _
    Public Property Custom15() As String
        Get
            ' Custom15 is sent at index 71 and sorts at position 64.
            Return msData.Custom15
        End Get
        Set(ByVal Value As String)
            If msData.Custom15 <> Value Then
                msData.Custom15 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom16), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 16")> _
    Public Property Custom16() As String
        Get
            ' Custom16 is sent at index 72 and sorts at position 65.
            Return msData.Custom16
        End Get
        Set(ByVal Value As String)
            If msData.Custom16 <> Value Then
                msData.Custom16 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom17), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 17")> _
    Public Property Custom17() As String
        Get
            ' Custom17 is sent at index 73 and sorts at position 66.
            Return msData.Custom17
        End Get
        Set(ByVal Value As String)
            If msData.Custom17 <> Value Then
                msData.Custom17 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCustom18), _
    ComponentModel.Category("Custom"), _
    ComponentModel.DisplayName("Custom 18")> _
    Public Property Custom18() As String
        Get
            ' Custom18 is the last custom field. It is sent at index 74 and sorts at position 67.
            Return msData.Custom18
        End Get
        Set(ByVal Value As String)
            If msData.Custom18 <> Value Then
                msData.Custom18 = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' UserLevel10 to UserLevel17 appear in the grid as "User Group 1" to "User Group 8". A change
    ''' is audited and also queued for download.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUserLevel10), _
    ComponentModel.Category("User Groups"), _
    ComponentModel.DisplayName("User Group 1")> _
    Public Property UserLevel10() As Integer
        Get
            ' ParamString sends UserLevelN at index N + 65. For example, UserLevel10 goes at 75
            ' and UserLevel17 at 82. Any Integer is accepted.
            Return msData.UserLevel10
        End Get
        Set(ByVal Value As Integer)
            If msData.UserLevel10 <> Value Then
                mbAudit = True
                msData.UserLevel10 = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUserLevel11), _
    ComponentModel.Category("User Groups"), _
    ComponentModel.DisplayName("User Group 2")> _
    Public Property UserLevel11() As Integer
        Get
            ' UserLevel11 is sent at index 76.
            Return msData.UserLevel11
        End Get
        Set(ByVal Value As Integer)
            If msData.UserLevel11 <> Value Then
                mbAudit = True
                msData.UserLevel11 = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUserLevel12), _
    ComponentModel.Category("User Groups"), _
    ComponentModel.DisplayName("User Group 3")> _
    Public Property UserLevel12() As Integer
        Get
            ' UserLevel12 is sent at index 77.
            Return msData.UserLevel12
        End Get
        Set(ByVal Value As Integer)
            If msData.UserLevel12 <> Value Then
                mbAudit = True
                msData.UserLevel12 = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUserLevel13), _
    ComponentModel.Category("User Groups"), _
    ComponentModel.DisplayName("User Group 4")> _
    Public Property UserLevel13() As Integer
        Get
            ' UserLevel13 is sent at index 78.
            Return msData.UserLevel13
        End Get
        Set(ByVal Value As Integer)
            If msData.UserLevel13 <> Value Then
                mbAudit = True
                msData.UserLevel13 = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUserLevel14), _
    ComponentModel.Category("User Groups"), _
    ComponentModel.DisplayName("User Group 5")> _
    Public Property UserLevel14() As Integer
        Get
            ' UserLevel14 is sent at index 79.
            Return msData.UserLevel14
        End Get
        Set(ByVal Value As Integer)
            If msData.UserLevel14 <> Value Then
                mbAudit = True
                msData.UserLevel14 = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUserLevel15), _
    ComponentModel.Category("User Groups"), _
    ComponentModel.DisplayName("User Group 6")> _
    Public Property UserLevel15() As Integer
        Get
            ' UserLevel15 is sent at index 80.
            Return msData.UserLevel15
        End Get
        Set(ByVal Value As Integer)
            If msData.UserLevel15 <> Value Then
                mbAudit = True
                msData.UserLevel15 = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUserLevel16), _
    ComponentModel.Category("User Groups"), _
    ComponentModel.DisplayName("User Group 7")> _
    Public Property UserLevel16() As Integer
        Get
            ' UserLevel16 is sent at index 81.
            Return msData.UserLevel16
        End Get
        Set(ByVal Value As Integer)
            If msData.UserLevel16 <> Value Then
                mbAudit = True
                msData.UserLevel16 = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUserLevel17), _
    ComponentModel.Category("User Groups"), _
    ComponentModel.DisplayName("User Group 8")> _
    Public Property UserLevel17() As Integer
        Get
            ' UserLevel17 is sent at index 82, directly before LastModified.
            Return msData.UserLevel17
        End Get
        Set(ByVal Value As Integer)
            If msData.UserLevel17 <> Value Then
                mbAudit = True
                msData.UserLevel17 = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Saved without audit, so writing the timestamp adds no audit entry.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortLastModified), _
    ComponentModel.MergableProperty(False), _
    ComponentModel.Category("Audit"), _
    ComponentModel.DisplayName("Last Modified")> _
    Public Property LastModified() As Date
        Get
            ' ParamString sends this value at index 83. It sorts at position 86 in Audit, next to
            ' USN.
            Return msData.LastModified
        End Get
        Set(ByVal Value As Date)
            If msData.LastModified <> Value Then
                msData.LastModified = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Shown as a drop-down list. A change is audited and saved but not downloaded.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortGlobalLinkID), _
    RenbeTra.SmartPropertyGrid.PropertyFeel("list"), _
    ComponentModel.Category("Options"), _
    ComponentModel.DisplayName("Global Trigger")> _
    Public Property GlobalLinkID() As String
        Get
            ' ParamString sends the stored ID text at index 84.
            Return msData.GlobalLinkID
        End Get
        Set(ByVal Value As String)
            If msData.GlobalLinkID <> Value Then
                mbAudit = True
                msData.GlobalLinkID = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Not mergeable. A change is audited and queued for download together with UseCounter.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortChangeUseCount), _
    ComponentModel.MergableProperty(False), _
    ComponentModel.Category("Options"), _
    ComponentModel.DisplayName("Change Use Count")> _
    Public Property ChangeUseCount() As Boolean
        Get
            ' ParamString sends this value at index 85, directly before UseCounter at 86. The
            ' grid, however, lists the count (14) before this switch (15).
            Return msData.ChangeUseCount
        End Get
        Set(ByVal Value As Boolean)
            If msData.ChangeUseCount <> Value Then
                mbAudit = True
                msData.ChangeUseCount = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Any Integer is accepted here, including zero and negative values.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUseCounter), _
    ComponentModel.Category("Options"), _
    ComponentModel.DisplayName("Use Count")> _
    Public Property UseCounter() As Integer
        Get
            ' Neither this setter nor ChangeUseCount's setter reads the other field, so either can
            ' be changed alone.
            Return msData.UseCounter
        End Get
        Set(ByVal Value As Integer)
            If msData.UseCounter <> Value Then
                mbAudit = True
                msData.UseCounter = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as an Integer and cast back on read. A stored number with no enum member, such as 20,
    ''' is returned as that plain value.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortCardholderType), _
    ComponentModel.Category("Options"), _
    ComponentModel.DisplayName("Cardholder Type")> _
    Public Property CardholderType() As enumCardholderType
        Get
            ' Example: a stored 33 comes back as Temporary, and a stored 64 comes back as Custom1.
            ' ParamString sends the stored number at index 87, not the member name.
            Return CType(msData.CardholderType, enumCardholderType)
        End Get
        Set(ByVal Value As enumCardholderType)
            ' Compares the stored Integer with the enum's underlying value.
            If msData.CardholderType <> Value Then
                ' Example: changing from NormalUser (4) to Visitor (32) stores 32 and raises all
                ' three flags. Assigning the same member again raises nothing.
                mbAudit = True
                msData.CardholderType = CType(Value, Integer)
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ParamString sends the stored number for this property at index 89, after USN.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
        PropertyOrder(sortCardholderType), _
        ComponentModel.Category("Options"), _
        ComponentModel.DisplayName("Access Mode")> _
    Public Property AccessMode() As enumAccessMode
        Get
            ' Stored as an Integer and cast back without checking it against enumAccessMode.
            Return CType(msData.AccessMode, enumAccessMode)
        End Get
        Set(ByVal Value As enumAccessMode)
            ' Example: switching from PrimaryOnly (1) to PINOnly (254) stores 254 and raises all
            ' three flags.
            If msData.AccessMode <> Value Then
                mbAudit = True
                msData.AccessMode = CType(Value, Integer)
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' This Boolean is stored apart from AccessMode, and neither setter reads the other.
    ''' ParamString sends it at index 90.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
        PropertyOrder(sortCardholderType), _
        ComponentModel.Category("Options"), _
        ComponentModel.DisplayName("Access Always")> _
    Public Property AccessAlways() As Boolean
        Get
            Return msData.AccessAlways
        End Get
        Set(ByVal Value As Boolean)
            If msData.AccessAlways <> Value Then
                mbAudit = True
                msData.AccessAlways = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Shown read-only, and only in advanced mode. Unlike LastModified, a change here is also
    ''' audited.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortUSN), _
    ComponentModel.Category("Audit"), _
    ComponentModel.DisplayName("Universal Serial Number"), _
    ComponentModel.ReadOnly(True), _
    AdvancedProperty(True), _
    ComponentModel.Description("Represents the sequential increment each time this object is saved."), _
    ComponentModel.MergableProperty(False)> _
    Public Property USN() As Long
        Get
            ' The value is a Long, so it is compared and sent as a 64-bit number. ParamString
            ' places it at index 88, between CardholderType and AccessMode.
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
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortNote), _
    ComponentModel.Category("Contact"), _
    ComponentModel.DisplayName("Notes")> _
    Public Property Note() As String
        Get
            ' This property is free text under Contact. ParamString sends it at index 91.
            Return msData.Note
        End Get
        Set(ByVal Value As String)
            If msData.Note <> Value Then
                mbAudit = True
                msData.Note = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Audited and saved, and not queued for download.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortAccountID), _
    ComponentModel.Category("Audit"), _
    ComponentModel.MergableProperty(False)> _
    Public Property AccountID() As String
        Get
            ' ParamString sends this value at index 92, directly before CompanyName.
            Return msData.AccountID
        End Get
        Set(ByVal Value As String)
            If msData.AccountID <> Value Then
                mbAudit = True
                msData.AccountID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' A plain flag: it is not part of msData or ParamString and raises no change flag.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property SkipAutoDownload() As Boolean
        Get
            ' The getter and setter touch only the private field, so the value survives reloads
            ' through GetByKeyWithChildren but is not part of ParamString.
            Return mbSkipAutoDownload
        End Get
        Set(ByVal value As Boolean)
            mbSkipAutoDownload = value
        End Set
    End Property


    ''' <summary>
    ''' Every EntraGuard field is audited and queued for download when it changes.
    ''' </summary>
    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEntraGuardID), _
    ComponentModel.Category("EntraGuard"), _
    ComponentModel.MergableProperty(False), _
    ComponentModel.DisplayName("EntraGuard ID")> _
    Public Property EntraGuardID() As String
        Get
            ' ParamString sends the EntraGuard fields in the order DialSchedule, DirectoryCode,
            ' ID, NameDisplay, PhoneNumber and NameDisplayText, at indices 94 to 99. The ID goes
            ' at 96.
            Return msData.EntraGuardID
        End Get
        Set(ByVal Value As String)
            If msData.EntraGuardID <> Value Then
                mbAudit = True
                msData.EntraGuardID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEntraGuardPhoneNumber), _
    ComponentModel.Category("EntraGuard"), _
    ComponentModel.DisplayName("EntraGuard Phone Number")> _
    Public Property EntraGuardPhoneNumber() As String
        Get
            ' ParamString sends this value at index 98.
            Return msData.EntraGuardPhoneNumber
        End Get
        Set(ByVal Value As String)
            If msData.EntraGuardPhoneNumber <> Value Then
                mbAudit = True
                msData.EntraGuardPhoneNumber = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEntraGuardDirectoryCode), _
    ComponentModel.Category("EntraGuard"), _
    ComponentModel.DisplayName("EntraGuard Directory Code")> _
    Public Property EntraGuardDirectoryCode() As String
        Get
            ' ParamString sends this value at index 95.
            Return msData.EntraGuardDirectoryCode
        End Get
        Set(ByVal Value As String)
            If msData.EntraGuardDirectoryCode <> Value Then
                mbAudit = True
                msData.EntraGuardDirectoryCode = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEntraGuardDialSchedule), _
    ComponentModel.Category("EntraGuard"), _
    ComponentModel.DisplayName("EntraGuard Dial Schedule")> _
    Public Property EntraGuardDialSchedule() As String
        Get
            ' ParamString sends this value at index 94, the first of the EntraGuard group.
            Return msData.EntraGuardDialSchedule
        End Get
        Set(ByVal Value As String)
            If msData.EntraGuardDialSchedule <> Value Then
                mbAudit = True
                msData.EntraGuardDialSchedule = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEntraGuardNameDisplay), _
    ComponentModel.Category("EntraGuard"), _
    ComponentModel.DisplayName("EntraGuard Name Display")> _
    Public Property EntraGuardNameDisplay() As Boolean
        Get
            ' ParamString sends this value at index 97. Setting it does not touch
            ' EntraGuardNameDisplayText.
            Return msData.EntraGuardNameDisplay
        End Get
        Set(ByVal Value As Boolean)
            If msData.EntraGuardNameDisplay <> Value Then
                mbAudit = True
                msData.EntraGuardNameDisplay = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    <PropertyAttributesProvider("DynamicDisabler"), _
    PropertyOrder(sortEntraGuardNameDisplay), _
    ComponentModel.Category("EntraGuard"), _
    ComponentModel.DisplayName("EntraGuard Name Display Text"), _
    ComponentModel.MergableProperty(False)> _
    Public Property EntraGuardNameDisplayText() As String
        Get
            ' ParamString sends this value at index 99, directly before the Destination Dispatch
            ' byte.
            Return msData.EntraGuardNameDisplayText
        End Get
        Set(ByVal Value As String)
            If msData.EntraGuardNameDisplayText <> Value Then
                mbAudit = True
                msData.EntraGuardNameDisplayText = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' This is the callback named in every PropertyAttributesProvider attribute. The grid calls it
    ''' for each such property with that property's attributes. Advanced properties are shown only
    ''' while mbAdvanced is True, and text is translated only for properties that stay visible.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)
        ' This check runs first so that a hidden advanced property skips the lookups below.
        ' Properties not marked advanced keep their own Browsable setting.
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
        ' Example: CardHolderID is advanced, so with mbAdvanced False it becomes non-browsable and
        ' keeps its English text. IsSupervisor is not advanced but is Browsable(False), so it is
        ' skipped here as well.
        If attbr.IsBrowsable Then
            ' The English display name, description and category are themselves the resource keys.
            ' Changing an attribute's text therefore breaks its translation until Res_Strings gets
            ' a matching entry.
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            ' All three texts pass through the same lookup. A category name such as "Company" is
            ' translated once per property that carries it.
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub
    ''' <summary>
    ''' Returns the resource string whose name equals the given text, or the text unchanged when no
    ''' such entry exists. Example: "Access Rights" comes back localized when Res_Strings has an
    ''' entry with that name, otherwise as "Access Rights".
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        ' The original text is kept so it can be returned when the lookup gives Nothing. The
        ' lookup uses the shared ResourceManager of the class.
        Dim strUntranslated As String
        Dim strResource As String
        strUntranslated = stroriginal ' keep the unchanged string in case no resource lookup is found.
        ' ResourceManager searches the current UI culture first, then falls back towards the
        ' neutral resources before giving Nothing.
        strResource = resources.GetString(stroriginal) ' Get the corresponding resource
        ' Only a missing entry falls back. A resource whose value exists is returned even when it
        ' matches the English text.
        If strResource IsNot Nothing Then
            Return strResource ' return translated string
        Else
            Return strUntranslated ' return untranslated string
        End If
    End Function

    ''' <summary>
    ''' Loads this cardholder and its six child collections through one stored-procedure call. It
    ''' returns True when the reader opened and no step threw. It returns False both when execReader
    ''' reports failure and when any exception occurs, so the result alone does not tell a caller
    ''' which of the two happened.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        ' Every failure inside the block, including those from the DAC methods, ends in the same
        ' Return False.
        Try
            Dim lDAL As New DAC
            ' Single quotes in the key are doubled so the value stays inside one quoted literal of
            ' the exec text. The five further arguments are passed as empty strings.
            If lDAL.execReader("exec usp_CardHolder_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") Then
                ' LoadSchema runs before the first Read, so the column layout is known before the
                ' parent row is mapped.
                lDAL.LoadSchema()
                ' The result of Read is not checked. LoadObject runs straight after it on the row
                ' the reader now points at.
                lDAL.mdataReader.Read()
                ' The parent row is loaded into this object first and the collections after it,
                ' all through the same DAC instance. Keep this sequence in step with what the
                ' procedure returns.
                lDAL.LoadObject(CType(Me, ALBEDEX.cCardHolder))
                ' Each collection is reached through its property, so a field that is still
                ' Nothing becomes an empty collection before loading. Every call passes True as
                ' the last argument.
                lDAL.LoadCollection(Me.CredentialCollection, New cCredential, True)
                ' The collection order matches the procedure's result order: credentials, LDAP,
                ' TWIC, access groups, elevators, then LDAP groups.
                lDAL.LoadCollection(Me.CardHolderLDAPCollection, New cCardHolderLDAP, True)
                lDAL.LoadCollection(Me.CardHolderTWICCollection, New cCardHolderTWIC, True)
                lDAL.LoadCollection(Me.CardHolderAccessGroupCollection, New cCardHolderAccessGroup, True)
                lDAL.LoadCollection(Me.CardholderElevatorCollection, New cCardholderElevator, True)
                lDAL.LoadCollection(Me.CardHolderLDAPGroupCollection, New cCardHolderLDAPGroup, True)

                ' A freshly loaded cardholder counts as unchanged: nothing pending to save and
                ' nothing pending to download, whatever the loads set. mbAudit is not reset here.
                MyBase.mbDirty = False
                MyBase.mbDownload = False
            Else : Return False
            End If
            lDAL = Nothing
        Catch ex As Exception
            Return False
        End Try
        ' The function reaches this point only when execReader succeeded and no step threw.
        Return True
    End Function
    ''' <summary>
    ''' Builds the parameter text used for saving. The values are positional, so their order in this
    ''' array is the only thing tying each value to its parameter. Do not reorder existing entries,
    ''' and place new ones where the receiving side expects them.
    ''' </summary>
    Public Overrides Function ParamString() As String
        ' Values come straight from msData and bypass the properties. mbSkipAutoDownload and the
        ' child collections are not part of this string. CompanyName sits near the end and
        ' DDCardholderType last, whatever their places in the grid.
        Dim [paramArray]() As Object = {msData.CardHolderID, msData.AccessGroupID, msData.UserGroupID, msData.CostCenterID, msData.ExpirationReasonID, _
   msData.LocationID, msData.RelationshipID, msData.First_Name, msData.Middle_Name, msData.Last_Name, msData.PIN, msData.ActivationDate, msData.ExpirationDate, _
   msData.VacationDate, msData.TempUpgradeDate, msData.NeverExpire, msData.TemporaryActivation, msData.TemporaryDays, msData.ExemptFromAPB, msData.UseADATiming, _
   msData.PINExempt, msData.EnableVaction, msData.EnableTempUpgrade, msData.VacationStartDate, msData.VacationDays, msData.TempUpgradeStartDate, msData.TempUpgradeDays, _
   msData.SSN, msData.HomeAddress, msData.HomeCity, msData.HomeStateID, msData.HomeZipCode, msData.HomePhone, msData.HomeMobile, msData.HomeEmail, msData.EmergencyContact1Name, _
   msData.EmergencyContact1RelationshipID, msData.EmergencyContact1HomePhone, msData.EmergencyContact1MobilePhone, msData.EmergencyContact2Name, msData.EmergencyContact2RelationshipID, _
   msData.EmergencyContact2HomePhone, msData.EmergencyContact2MobilePhone, msData.IsSupervisor, msData.CompanyAddress, msData.CompanyCity, msData.CompanyStateID, msData.CompanyZip, msData.CompanyWorkPhone, _
   msData.CompanyExtension, msData.CompanyEmail, msData.HireDate, msData.DepartmentID, msData.SupervisorID, msData.LayoutTemplateID, _
   msData.EncodingFormatID, msData.EnableBiometrics, msData.Custom1, msData.Custom2, msData.Custom3, msData.Custom4, msData.Custom5, msData.Custom6, msData.Custom7, msData.Custom8, _
   msData.Custom9, msData.Custom10, msData.Custom11, msData.Custom12, msData.Custom13, msData.Custom14, msData.Custom15, msData.Custom16, msData.Custom17, msData.Custom18, _
   msData.UserLevel10, msData.UserLevel11, msData.UserLevel12, msData.UserLevel13, msData.UserLevel14, msData.UserLevel15, msData.UserLevel16, msData.UserLevel17, msData.LastModified, msData.GlobalLinkID, _
   msData.ChangeUseCount, msData.UseCounter, msData.CardholderType, msData.USN, msData.AccessMode, msData.AccessAlways, msData.Note, msData.AccountID, _
   msData.CompanyName, msData.EntraGuardDialSchedule, msData.EntraGuardDirectoryCode, msData.EntraGuardID, msData.EntraGuardNameDisplay, _
   msData.EntraGuardPhoneNumber, msData.EntraGuardNameDisplayText, _
   msData.DDCardholderType _
        }
        ' The 101 values, at indices 0 to 100, are handed as one array to CleanDataString in
        ' ObjectBase, and its result is returned as it stands.
        Return MyBase.CleanDataString([paramArray])
    End Function
    ''' <summary>
    ''' Gives an empty string while no ID has been assigned, for example right after New() and
    ''' before NewPrimaryKey.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        ' Both an unassigned ID and one set to Nothing give the empty string here, and the ID
        ' property is read twice.
        If CardHolderID Is Nothing Then Return ""
        ' Calling ToString on a String returns the same text, so this returns the stored ID.
        Return CardHolderID.ToString
    End Function
    ''' <summary>
    ''' Goes through the property setter, so a new key marks the record dirty but not for audit.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ' A GUID's ToString gives the 36-character hyphenated form. Each call replaces any
        ' existing ID and raises mbDirty again.
        CardHolderID = System.Guid.NewGuid.ToString
    End Sub

    ''' <summary>
    ''' Each member is a single bit, so any combination fits in one Byte. All eight bits of that
    ''' byte are taken, so another member would not fit in DestinationDispatchCardholderType.
    ''' </summary>
    Public Enum enumCardholderDDCardholderType As Integer
        ''' <summary>
        ''' The Description attributes hold the display text for each bit. CombineDDCardholderTypes
        ''' follows this member order from t1 to t8.
        ''' </summary>
        <System.ComponentModel.Description("Standard")> Standard = 1
        <System.ComponentModel.Description("Disability")> Disability = 2
        <System.ComponentModel.Description("VIP")> VIP = 4
        ''' <summary>
        ''' Vertigo (8) and Vertigo2 (32) are separate bits, so both can be set at once. For
        ''' example, 8 Or 32 gives 40.
        ''' </summary>
        <System.ComponentModel.Description("Vertigo")> Vertigo = 8
        <System.ComponentModel.Description("Split Group Operation")> SplitGroup = 16
        <System.ComponentModel.Description("Vertigo 2")> Vertigo2 = 32
        <System.ComponentModel.Description("Cart Service")> CartSvc = 64
        ''' <summary>
        ''' The highest bit is 128. The enum is declared As Integer, but its values fit the Byte
        ''' stored by DestinationDispatchCardholderType.
        ''' </summary>
        <System.ComponentModel.Description("CIM Override")> CIMOverride = 128
    End Enum

    ''' <summary>
    ''' Values run from 0 to 13, then 32 to 35, then 64 to 73. CardholderType casts stored numbers
    ''' without checking them against this list.
    ''' </summary>
    Public Enum enumCardholderType As Integer
        ''' <summary>
        ''' None is 0, which is also the value of a freshly created Integer field, so an unset type
        ''' reads back as None.
        ''' </summary>
        None = 0
        Master = 1
        Emergency = 2
        Supervisor = 3
        NormalUser = 4
        Extended = 5
        Passage = 6
        OneTimeUser = 7
        Panic = 8
        Lockout = 9
        Relock = 10
        Notify = 11
        CommUser = 12
        Suspended = 13
        ''' <summary>
        ''' Values 14 to 31 have no member. This block starts at 32 and runs to 35.
        ''' </summary>
        Visitor = 32
        Temporary = 33
        Contractor = 34
        Vendor = 35
        ''' <summary>
        ''' Values 36 to 63 have no member. The custom types run from 64 to 73, so CustomN is 63 +
        ''' N.
        ''' </summary>
        Custom1 = 64
        Custom2 = 65
        Custom3 = 66
        Custom4 = 67
        Custom5 = 68
        Custom6 = 69
        Custom7 = 70
        Custom8 = 71
        Custom9 = 72
        Custom10 = 73

    End Enum

    ''' <summary>
    ''' None (0) is a prompt rather than a mode. PINOnly and UseLockDefault take 254 and 255, apart
    ''' from the modes 1 to 4.
    ''' </summary>
    Public Enum enumAccessMode As Integer
        ''' <summary>
        ''' Unlike enumCardholderType, this enum carries Description attributes, as
        ''' enumCardholderDDCardholderType does.
        ''' </summary>
        <System.ComponentModel.Description("Please Make Selection")> None = 0
        <System.ComponentModel.Description("Primary Only")> PrimaryOnly = 1
        <System.ComponentModel.Description("Primary Or Secondary")> PrimaryOrSecondary = 2
        <System.ComponentModel.Description("Primary And Secondary")> PrimaryAndSecondary = 3
        <System.ComponentModel.Description("Primary Then Secondary")> PrimaryThenSecondary = 4
        ''' <summary>
        ''' Values 5 to 253 have no member, so a stored number in that range is returned as a plain
        ''' value by AccessMode.
        ''' </summary>
        <System.ComponentModel.Description("PIN Only")> PINOnly = 254
        <System.ComponentModel.Description("Use Lock Default")> UseLockDefault = 255
    End Enum

    ''' <summary>
    ''' Packs eight flags into the byte stored in DestinationDispatchCardholderType. t1 to t8 map to
    ''' bits 1, 2, 4, 8, 16, 32, 64 and 128, in the order of enumCardholderDDCardholderType.
    ''' Example: t2 and t3 True, the rest False, gives 2 Or 4 = 6, which is Disability plus VIP. All
    ''' eight True gives 255, so CByte cannot overflow.
    ''' </summary>
    Public Shared Function CombineDDCardholderTypes(ByVal t1 As Boolean, ByVal t2 As Boolean, ByVal t3 As Boolean, ByVal t4 As Boolean, ByVal t5 As Boolean, ByVal t6 As Boolean, ByVal t7 As Boolean, ByVal t8 As Boolean) As Byte
        ' Each If gives an Integer, so the Or works in Integer before CByte. Example: t1, t4 and
        ' t8 True give 1 Or 8 Or 128 = 137. All False gives 0.
        Return CByte(If(t1, 1, 0) Or If(t2, 2, 0) Or If(t3, 4, 0) Or If(t4, 8, 0) Or If(t5, 16, 0) Or If(t6, 32, 0) Or If(t7, 64, 0) Or If(t8, 128, 0))
    End Function
    ''' <summary>
    ''' Each IsDDCardholderType function below tests a single bit and ignores the others. A byte of
    ''' 6 reports True for both Disability and VIP, and a byte of zero reports False for every type.
    ''' </summary>
    Public Shared Function IsDDCardholderTypeStandard(ByVal b As Byte) As Boolean
        ' Example: b = 9 gives 9 And 1 = 1, so this returns True. The same byte is also True for
        ' Vertigo, because 9 And 8 = 8.
        Return (b And enumCardholderDDCardholderType.Standard) = enumCardholderDDCardholderType.Standard
    End Function
    Public Shared Function IsDDCardholderTypeDisability(ByVal b As Byte) As Boolean
        ' Example: b = 6 gives 6 And 2 = 2, which returns True. b = 5 gives 0, which returns
        ' False.
        Return (b And enumCardholderDDCardholderType.Disability) = enumCardholderDDCardholderType.Disability

    End Function
    Public Shared Function IsDDCardholderTypeVIP(ByVal b As Byte) As Boolean
        ' Example: b = 255 gives 255 And 4 = 4, which returns True. Every test is True for 255.
        Return (b And enumCardholderDDCardholderType.VIP) = enumCardholderDDCardholderType.VIP

    End Function
    Public Shared Function IsDDCardholderTypeVertigo(ByVal b As Byte) As Boolean
        ' Example: b = 40 gives 40 And 8 = 8, which returns True. The same byte is also True for
        ' Vertigo2.
        Return (b And enumCardholderDDCardholderType.Vertigo) = enumCardholderDDCardholderType.Vertigo

    End Function
    Public Shared Function IsDDCardholderTypeSplitGroup(ByVal b As Byte) As Boolean
        ' Example: b = 16 returns True here and False from every other test.
        Return (b And enumCardholderDDCardholderType.SplitGroup) = enumCardholderDDCardholderType.SplitGroup

    End Function
    Public Shared Function IsDDCardholderTypeVertigo2(ByVal b As Byte) As Boolean
        ' Example: b = 32 gives True, and b = 31 gives 31 And 32 = 0, so it returns False.
        Return (b And enumCardholderDDCardholderType.Vertigo2) = enumCardholderDDCardholderType.Vertigo2

    End Function
    Public Shared Function IsDDCardholderTypeCartSvc(ByVal b As Byte) As Boolean
        ' Example: b = 192 gives 192 And 64 = 64, which returns True. The CIMOverride test is also
        ' True for this byte.
        Return (b And enumCardholderDDCardholderType.CartSvc) = enumCardholderDDCardholderType.CartSvc

    End Function
    Public Shared Function IsDDCardholderTypeCIMOverride(ByVal b As Byte) As Boolean
        ' Example: b = 128 gives True, and b = 127 gives False, since 127 has every bit set except
        ' this one.
        Return (b And enumCardholderDDCardholderType.CIMOverride) = enumCardholderDDCardholderType.CIMOverride

    End Function

End Class
