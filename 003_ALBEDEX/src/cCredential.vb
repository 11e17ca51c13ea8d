' Represents one card credential as a set of property-grid-ready fields stored in msData. Each
' setter compares the new value with the stored one and, only on a change, raises a chosen mix of
' the inherited mbDirty, mbAudit and mbDownload flags. ID fields raise fewer flags than the card
' data fields. Properties tagged with PropertyAttributesProvider("DynamicDisabler") have their
' grid attributes passed through DynamicDisabler, which hides advanced properties unless
' mbAdvanced is set and translates the visible text through a shared resource table.
' GetByKeyWithChildren loads the record through DAC, and the ObjectBase overrides expose the key
' and the field values.
Imports ZenreRix
Imports System.ComponentModel

<Serializable(), TypeConverter(GetType(PropertiesDeluxeTypeConverter)), _
 ApplicationDeveloper("Jane Example", "Example Software")> _
Public Class cCredential
    Inherits ObjectBase

#Region " Class Member Declarations "
    Private msData As sCredential
    '.........Mult-Lingual support for dynamic properties
    Public mbAdvanced As Boolean
    ''' <summary>
    ''' Shared, so every cCredential looks up text in the same ALBEDEX.Res_Strings resource set for
    ''' the current UI culture.
    ''' </summary>
    Private Shared resources As New System.Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())
    ''' <summary>
    ''' Held outside msData, so it is not part of ParamString and changing it never raises a change
    ''' flag.
    ''' </summary>
    Private mbSkipAutoDownload As Boolean
#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()
        msData = New sCredential
        mClassName = "Credential"
    End Sub 'New

    Public Sub New(ByVal sData As sCredential)
        MyBase.New()
        msData = sData
        mClassName = "Credential"
    End Sub 'New

    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub 'New

#End Region

#Region " Class Property Declarations "
    ''' <summary>
    ''' Changing the key raises only mbDirty; it is not audited and does not request a download.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    Public Property CredentialID() As String
        Get
            CredentialID = msData.CredentialID
        End Get
        Set(ByVal Value As String)
            If msData.CredentialID <> Value Then
                msData.CredentialID = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' Reassigning the owning card holder is audited but, unlike card data, does not set
    ''' mbDownload.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    Public Property CardHolderID() As String
        Get
            CardHolderID = msData.CardHolderID
        End Get
        Set(ByVal Value As String)
            If msData.CardHolderID <> Value Then
                msData.CardHolderID = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Status, card number, issue code and most credential fields below also set mbDownload,
    ''' because a change to them marks the credential as needing to go out again.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    Public Property CardStatusID() As String
        Get
            CardStatusID = msData.CardStatusID
        End Get
        Set(ByVal Value As String)
            If msData.CardStatusID <> Value Then
                msData.CardStatusID = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("General"), _
    System.ComponentModel.DisplayName("Cardnumber")> _
    Public Property Cardnumber() As Long
        Get
            Cardnumber = msData.Cardnumber
        End Get
        Set(ByVal Value As Long)
            If msData.Cardnumber <> Value Then
                msData.Cardnumber = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("General"), _
    System.ComponentModel.DisplayName("Issue Code")> _
    Public Property IssueCode() As Integer
        Get
            IssueCode = msData.IssueCode
        End Get
        Set(ByVal Value As Integer)
            If msData.IssueCode <> Value Then
                msData.IssueCode = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Imprint and PrintCard are audited but never set mbDownload, so changing them alone leaves
    ''' the download flag as it was.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("General"), _
    System.ComponentModel.DisplayName("Imprint")> _
    Public Property Imprint() As String
        Get
            Imprint = msData.Imprint
        End Get
        Set(ByVal Value As String)
            If msData.Imprint <> Value Then
                msData.Imprint = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("General"), _
    System.ComponentModel.DisplayName("Print Card")> _
    Public Property PrintCard() As Integer
        Get
            PrintCard = msData.PrintCard
        End Get
        Set(ByVal Value As Integer)
            If msData.PrintCard <> Value Then
                msData.PrintCard = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' AdvancedProperty(True) together with the DynamicDisabler provider keeps this grid row hidden
    ''' until mbAdvanced is True. Changing it sets mbAudit and mbDirty but not mbDownload.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("Audit"), _
    System.ComponentModel.ReadOnly(True), _
    System.ComponentModel.DisplayName("Universal Serial Number"), _
    AdvancedProperty(True), _
System.ComponentModel.Description("Represents the sequential increment each time this object is saved."), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property USN() As Long
        Get
            Return msData.USN
        End Get
        Set(ByVal Value As Long)
            If msData.USN <> Value Then
                mbAudit = True           '...Each time the object is sequenced it indicates a new change has been made
                msData.USN = Value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Date comparison is by value, so setting the same instant again raises no flags; any real
    ''' change sets mbAudit, mbDirty and mbDownload.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("Activation Dates"), _
System.ComponentModel.Description("The Activation Date assigned to this CardHolder. The same Activation Date applies to all Credentials owned by this CardHolder unless this value is set."), PropertyAttributesProvider("DynamicDisabler"), System.ComponentModel.DisplayName("Activation Date")> _
    Public Property ActivationDate() As Date
        Get
            ActivationDate = msData.ActivationDate
        End Get
        Set(ByVal Value As Date)
            If msData.ActivationDate <> Value Then
                mbAudit = True           '...Each time the object is sequenced it indicates a new change has been made
                msData.ActivationDate = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Activation Dates"), _
System.ComponentModel.Description("The Expire Date assigned to this CardHolder. The same Expire Date applies to all Credentials owned by this CardHolder unless this value is set."), PropertyAttributesProvider("DynamicDisabler"), System.ComponentModel.DisplayName("Expire Date")> _
    Public Property ExpirationDate() As Date
        Get
            ExpirationDate = msData.ExpirationDate
        End Get
        Set(ByVal Value As Date)
            If msData.ExpirationDate <> Value Then
                mbAudit = True           '...Each time the object is sequenced it indicates a new change has been made
                msData.ExpirationDate = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property
    <System.ComponentModel.CategoryAttribute("Credentials"), PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.MergableProperty(False), System.ComponentModel.DisplayName("PIN")> _
Public Property PIN() As String
        Get
            PIN = msData.PIN
        End Get
        Set(ByVal Value As String)
            ' VB string <> treats Nothing and "" as equal, so clearing a PIN that was never set
            ' raises no flags.
            If msData.PIN <> Value Then
                mbAudit = True           '...Each time the object is sequenced it indicates a new change has been made
                msData.PIN = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Credentials"), PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.MergableProperty(False), System.ComponentModel.DisplayName("Facility Code")> _
Public Property FacilityCode() As Long
        Get
            FacilityCode = msData.FacilityCode
        End Get
        Set(ByVal Value As Long)
            If msData.FacilityCode <> Value Then
                mbAudit = True           '...Each time the object is sequenced it indicates a new change has been made
                msData.FacilityCode = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    <PropertyAttributesProvider("DynamicDisabler")> _
    Public Property CardFormatID() As String
        Get
            CardFormatID = msData.CardFormatID
        End Get
        Set(ByVal Value As String)
            If msData.CardFormatID <> Value Then
                mbAudit = True           '...Each time the object is sequenced it indicates a new change has been made
                msData.CardFormatID = Value
                mbDirty = True
                mbDownload = True

            End If
        End Set
    End Property

    ''' <summary>
    ''' Every member has an explicit number, so reordering them does not change the stored values;
    ''' None = 0 is also the default of an unset field.
    ''' </summary>
    Public Enum enumCredentialType
        <System.ComponentModel.Description("Please Make Selection")> None = 0
        <System.ComponentModel.Description("PIN")> PIN = 1
        <System.ComponentModel.Description("Prox")> Prox = 2
        <System.ComponentModel.Description("Mag Card")> MagCard = 3
        <System.ComponentModel.Description("IntFOB")> IntFOB = 4
        <System.ComponentModel.Description("Galribex NXT")> GalribexNXT = 5
        <System.ComponentModel.Description("Galribex MS")> GalribexMS = 6
        <System.ComponentModel.Description("Wiegand 26-bit")> Wiegand26bit = 7
    End Enum

    ''' <summary>
    ''' Stored as the enum type in msData and passed as-is to CleanDataString in ParamString.
    ''' </summary>
    Public Property CredentialType() As enumCredentialType
        Get
            CredentialType = msData.CredentialType
        End Get
        Set(ByVal Value As enumCredentialType)
            If msData.CredentialType <> Value Then
                mbAudit = True           '...Each time the object is sequenced it indicates a new change has been made
                msData.CredentialType = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Credentials"), _
    PropertyAttributesProvider("DynamicDisabler"), _
    System.ComponentModel.MergableProperty(False), System.ComponentModel.DisplayName("Access Group")> _
Public Property AccessGroupID() As String
        Get
            AccessGroupID = msData.AccessGroupID
        End Get
        Set(ByVal Value As String)
            If msData.AccessGroupID <> Value Then
                mbAudit = True           '...Each time the object is sequenced it indicates a new change has been made
                msData.AccessGroupID = Value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' A plain flag with no change detection; callers set and read it freely.
    ''' </summary>
    Public Property SkipAutoDownload() As Boolean
        Get
            Return mbSkipAutoDownload
        End Get
        Set(ByVal Value As Boolean)
            mbSkipAutoDownload = Value
        End Set
    End Property

#End Region

#Region " Class Method Declarations "
    ''' <summary>
    ''' Same load pattern as the other record types, but no child collection is filled, even though
    ''' the procedure name mentions children. A False from execReader, or any exception, gives
    ''' False.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim dac As New DAC
            With dac
                ' Quotes in sID are doubled and Nothing becomes "", so the ID is always sent as
                ' one quoted literal.
                If .execReader("exec usp_Credential_GetByKey_WithChildren '" & If(sID, "").Replace("'", "''") & "'", "", "", "", "", "") Then
                    dac.LoadSchema()
                    dac.mdataReader.Read()
                    dac.LoadObject(Me)
                Else
                    Return False
                End If
            End With
            dac = Nothing
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Overrides Function ParamString() As String
        ' Passes all 15 stored values in a fixed order. CardFormatID comes after USN rather than
        ' in declaration order, so any change to this list changes the order of the produced
        ' string. SkipAutoDownload and mbAdvanced are not included.
        ParamString = CleanDataString(msData.CredentialID, msData.CardHolderID, msData.CardStatusID, msData.Cardnumber, msData.IssueCode, msData.Imprint, msData.PrintCard, msData.USN, msData.CardFormatID, msData.ActivationDate, msData.ExpirationDate, msData.PIN, msData.CredentialType, msData.FacilityCode, msData.AccessGroupID)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Nothing maps to "", so callers always get a string back.
        If Me.CredentialID Is Nothing Then Return "" Else Return Me.CredentialID.ToString
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' The key is assigned through the setter, so a fresh GUID string sets mbDirty but, as with
        ' any ID change, not mbAudit.
        Me.CredentialID = Guid.NewGuid.ToString
    End Sub

#End Region

    ''' <summary>
    ''' Its name matches the string given to PropertyAttributesProvider on the dynamic properties
    ''' above, so keep the two in step if either is renamed. It edits the passed attributes in
    ''' place.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As PropertyAttributes)
        ' The browsable value is overwritten only for advanced properties. For example, with
        ' IsAdvanced True and mbAdvanced False, IsBrowsable becomes False and the translation step
        ' below is skipped.
        If attbr.IsAdvanced Then
            attbr.IsBrowsable = mbAdvanced
        End If
        ' Translation runs only for rows that will be shown, so hidden advanced properties keep
        ' their original text.
        If attbr.IsBrowsable Then
            'translate the display name
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            'translate the description
            attbr.Description = TranslateDisplayName(attbr.Description)
            'translate the category
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If

    End Sub
    ''' <summary>
    ''' Uses the untranslated text itself as the resource key, so a grid label such as Facility Code
    ''' needs a resource entry with exactly that name.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String
        Dim strOrigDisplayName As String = stroriginal
        ' ResourceManager.GetString returns Nothing when the key is absent, which triggers the
        ' fallback to the original text below.
        Dim strNewDisplayName As String = resources.GetString(stroriginal)
        'make sure text is available
        If strNewDisplayName Is Nothing Then
            'return original/untranslated text
            Return strOrigDisplayName
        Else
            'return translated text
            Return strNewDisplayName
        End If
    End Function

End Class 'cCredential
