Imports System.ComponentModel

''' <summary>
''' Holds the default cardholder values for a template. All state lives in msData, and each setter
''' writes straight through to it. A setter sets mbDirty only when the value actually changes,
''' except the image setters, which always set it. The properties from GlobalLinkID to
''' AccessGroupList also set mbAudit.
''' </summary>
<Serializable(), _
TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter)), _
ZenreRix.ApplicationDeveloper("Alex Example", "Example Works")> _
Public Class cCardHolderTemplate
    Inherits ALBEDEX.ObjectBase

    ''' <summary>
    ''' None = 0 is the unselected state. PrimaryOnly through PrimaryThenSecondary take 1 to 4
    ''' implicitly, so inserting a member among them renumbers the later ones. UseLockDefault stays
    ''' pinned at 255 whatever is added before it.
    ''' </summary>
    Public Enum enumAccessMode
        ''' <summary>
        ''' 0 is the default of any enum variable, so an AccessMode that was never assigned reads as
        ''' None. The Description texts are for display only; the value kept and compared is the
        ''' number, so rewording a description changes no stored data.
        ''' </summary>
        <System.ComponentModel.Description("Please Make Selection")> None = 0
        <System.ComponentModel.Description("Primary Only")> PrimaryOnly
        <System.ComponentModel.Description("Primary Or Secondary")> PrimaryOrSecondary
        <System.ComponentModel.Description("Primary And Secondary")> PrimaryAndSecondary
        <System.ComponentModel.Description("Primary Then Secondary")> PrimaryThenSecondary
        ''' <summary>
        ''' The AccessMode setter compares these numbers, so a move from PrimaryThenSecondary (4) to
        ''' UseLockDefault (255) is a change that raises both flags, and so is a move between any
        ''' two different members.
        ''' </summary>
        <System.ComponentModel.Description("Use Lock Default")> UseLockDefault = 255
    End Enum
    ''' <summary>
    ''' This is the single backing store for every property. ParamString reads it directly,
    ''' bypassing the getters.
    ''' </summary>
    Private msData As sCardHolderTemplate


#Region "Constructors"
    ''' <summary>
    ''' Starts from a fresh sCardHolderTemplate rather than from any supplied data.
    ''' </summary>
    Public Sub New()
        ' The base constructor runs first. Then msData gets its store, and every getter and setter
        ' below reads or writes that store.
        MyBase.New()
        msData = New sCardHolderTemplate
        mClassName = "CardHolderTemplate"
    End Sub

    ''' <summary>
    ''' Uses the supplied data as the backing store without running any setter. No dirty or audit
    ''' flag is raised here, whatever the data contains.
    ''' </summary>
    Public Sub New(sData As sCardHolderTemplate)
        MyBase.New()
        msData = sData

        ' This is the same class name as the parameterless constructor sets, so both paths that
        ' fill msData report one name to the base class.
        mClassName = "CardHolderTemplate"
    End Sub

    Public Sub New(reader As IDataReader)
        MyBase.New()

    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' This ID is the object's key. PrimaryKeyString reads it back and NewPrimaryKey replaces it,
    ''' both through this property, so they follow the same dirty rule as every other string here.
    ''' It is also the first value in ParamString.
    ''' </summary>
    Public Property CardHolderTemplateID As String
        Get
            Return msData.CardHolderTemplateID
        End Get
        Set(value As String)
            ' VB's string <> treats Nothing and "" as equal, so replacing one with the other does
            ' not mark the object dirty. The same holds for every String property in this class.
            If msData.CardHolderTemplateID <> value Then
                msData.CardHolderTemplateID = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is the second value in ParamString. Like every text field in this class, nothing is
    ''' trimmed or normalised before the comparison or the store, so "Main" and "Main " count as
    ''' different values.
    ''' </summary>
    Public Property Description As String
        Get
            Return msData.Description
        End Get
        Set(value As String)
            If msData.Description <> value Then
                msData.Description = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer comparison is exact. Writing 5 over 5 leaves mbDirty as it was, while 5 to 6 raises
    ''' it. No range is enforced, so 0 and negative counts are stored as given.
    ''' </summary>
    Public Property NumberOfRecords As Integer
        Get
            Return msData.NumberOfRecords
        End Get
        Set(value As Integer)
            If msData.NumberOfRecords <> value Then
                msData.NumberOfRecords = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Option_Card, OptionPIN, Option_ActivateDate and Option_ExpireDate are plain Integers with no
    ''' enum or range check in this class, so any number a caller assigns is kept.
    ''' </summary>
    Public Property Option_Card As Integer
        Get
            Return msData.Option_Card
        End Get
        Set(value As Integer)
            If msData.Option_Card <> value Then
                msData.Option_Card = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property OptionPIN As Integer
        Get
            Return msData.OptionPIN
        End Get
        Set(value As Integer)
            If msData.OptionPIN <> value Then
                msData.OptionPIN = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' No check ties this count to the length of the PIN text. A PIN of 1234 can sit beside a digit
    ''' count of 6, because each is stored on its own.
    ''' </summary>
    Public Property NumberOfPinDigits As Integer
        Get
            Return msData.NumberOfPinDigits
        End Get
        Set(value As Integer)
            If msData.NumberOfPinDigits <> value Then
                msData.NumberOfPinDigits = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Accepts any Integer, including 0 and negatives. No relation to NumberOfRecords is enforced
    ''' here.
    ''' </summary>
    Public Property StartCardNumber As Integer
        Get
            Return msData.StartCardNumber
        End Get
        Set(value As Integer)
            If msData.StartCardNumber <> value Then
                msData.StartCardNumber = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Option_ActivateDate As Integer
        Get
            Return msData.Option_ActivateDate
        End Get
        Set(value As Integer)
            If msData.Option_ActivateDate <> value Then
                msData.Option_ActivateDate = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Option_ExpireDate As Integer
        Get
            Return msData.Option_ExpireDate
        End Get
        Set(value As Integer)
            If msData.Option_ExpireDate <> value Then
                msData.Option_ExpireDate = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored apart from ExpirationDate and NeverExpire. No setter in this class recalculates one
    ''' from another, so setting 30 days leaves ExpirationDate unchanged.
    ''' </summary>
    Public Property ExpireDateDays As Integer
        Get
            Return msData.ExpireDateDays
        End Get
        Set(value As Integer)
            If msData.ExpireDateDays <> value Then
                msData.ExpireDateDays = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' AccessGroupID and UserGroupID are kept as text IDs. This class does no lookup to confirm
    ''' that the ID refers to an existing group; it only compares and stores the text.
    ''' </summary>
    Public Property AccessGroupID As String
        Get
            Return msData.AccessGroupID
        End Get
        Set(value As String)
            If msData.AccessGroupID <> value Then
                msData.AccessGroupID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserGroupID As String
        Get
            Return msData.UserGroupID
        End Get
        Set(value As String)
            If msData.UserGroupID <> value Then
                msData.UserGroupID = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' First, middle and last name are three separate fields. Nothing here joins them, so changing
    ''' one part raises mbDirty without touching the others.
    ''' </summary>
    Public Property First_Name As String
        Get
            Return msData.First_Name
        End Get
        Set(value As String)
            If msData.First_Name <> value Then
                msData.First_Name = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Middle_Name As String
        Get
            Return msData.Middle_Name
        End Get
        Set(value As String)
            If msData.Middle_Name <> value Then
                msData.Middle_Name = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Last_Name As String
        Get
            Return msData.Last_Name
        End Get
        Set(value As String)
            If msData.Last_Name <> value Then
                msData.Last_Name = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The PIN is held as text, so leading zeros survive. Replacing 0123 with 123 is a real change
    ''' and raises mbDirty, where an Integer field would treat both as 123.
    ''' </summary>
    Public Property PIN As String
        Get
            Return msData.PIN
        End Get
        Set(value As String)
            If msData.PIN <> value Then
                msData.PIN = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CardStatusID As String
        Get
            Return msData.CardStatusID
        End Get
        Set(value As String)
            If msData.CardStatusID <> value Then
                msData.CardStatusID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CostCenterID As String
        Get
            Return msData.CostCenterID
        End Get
        Set(value As String)
            If msData.CostCenterID <> value Then
                msData.CostCenterID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property ExpirationReasonID As String
        Get
            Return msData.ExpirationReasonID
        End Get
        Set(value As String)
            If msData.ExpirationReasonID <> value Then
                msData.ExpirationReasonID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property LocationID As String
        Get
            Return msData.LocationID
        End Get
        Set(value As String)
            If msData.LocationID <> value Then
                msData.LocationID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property RelationshipID As String
        Get
            Return msData.RelationshipID
        End Get
        Set(value As String)
            If msData.RelationshipID <> value Then
                msData.RelationshipID = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Date &lt;&gt; compares the full date and time, so moving from 9:00 to 9:01 on the same day
    ''' raises mbDirty. The DateTimeKind is not part of the comparison.
    ''' </summary>
    Public Property ActivationDate As Date
        Get
            Return msData.ActivationDate
        End Get
        Set(value As Date)
            If msData.ActivationDate <> value Then
                msData.ActivationDate = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nothing here checks that ExpirationDate falls after ActivationDate. NeverExpire does not
    ''' clear or override this value either, so all three are kept exactly as assigned.
    ''' </summary>
    Public Property ExpirationDate As Date
        Get
            Return msData.ExpirationDate
        End Get
        Set(value As Date)
            If msData.ExpirationDate <> value Then
                msData.ExpirationDate = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' VacationDate is stored on its own. No setter derives it from VacationStartDate and
    ''' VacationDays.
    ''' </summary>
    Public Property VacationDate As Date
        Get
            Return msData.VacationDate
        End Get
        Set(value As Date)
            If msData.VacationDate <> value Then
                msData.VacationDate = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property TempUpgradeDate As Date
        Get
            Return msData.TempUpgradeDate
        End Get
        Set(value As Date)
            If msData.TempUpgradeDate <> value Then
                msData.TempUpgradeDate = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only a real flip raises mbDirty. Assigning True to a field that is already True changes
    ''' nothing.
    ''' </summary>
    Public Property NeverExpire As Boolean
        Get
            Return msData.NeverExpire
        End Get
        Set(value As Boolean)
            If msData.NeverExpire <> value Then
                msData.NeverExpire = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' TemporaryActivation and TemporaryDays are independent. Turning activation off does not reset
    ''' the day count, and setting days does not turn activation on.
    ''' </summary>
    Public Property TemporaryActivation As Boolean
        Get
            Return msData.TemporaryActivation
        End Get
        Set(value As Boolean)
            If msData.TemporaryActivation <> value Then
                msData.TemporaryActivation = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property TemporaryDays As Integer
        Get
            Return msData.TemporaryDays
        End Get
        Set(value As Integer)
            If msData.TemporaryDays <> value Then
                msData.TemporaryDays = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ExemptFromAPB, UseADATiming and the flags after it are separate Booleans with no rules
    ''' linking them in this class.
    ''' </summary>
    Public Property ExemptFromAPB As Boolean
        Get
            Return msData.ExemptFromAPB
        End Get
        Set(value As Boolean)
            If msData.ExemptFromAPB <> value Then
                msData.ExemptFromAPB = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UseADATiming As Boolean
        Get
            Return msData.UseADATiming
        End Get
        Set(value As Boolean)
            If msData.UseADATiming <> value Then
                msData.UseADATiming = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Independent of PIN. Setting PINExempt to True does not clear PIN, and setting a PIN does not
    ''' clear PINExempt.
    ''' </summary>
    Public Property PINExempt As Boolean
        Get
            Return msData.PINExempt
        End Get
        Set(value As Boolean)
            If msData.PINExempt <> value Then
                msData.PINExempt = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property EnableVaction As Boolean
        Get
            Return msData.EnableVaction
        End Get
        Set(value As Boolean)
            If msData.EnableVaction <> value Then
                msData.EnableVaction = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' EnableTempUpgrade does not gate the temporary-upgrade dates or days. Those can be set while
    ''' it is False and are kept when it changes.
    ''' </summary>
    Public Property EnableTempUpgrade As Boolean
        Get
            Return msData.EnableTempUpgrade
        End Get
        Set(value As Boolean)
            If msData.EnableTempUpgrade <> value Then
                msData.EnableTempUpgrade = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' VacationStartDate, VacationDays and VacationDate are three stored values. A start date plus
    ''' 10 days does not produce a VacationDate here; each must be assigned on its own.
    ''' </summary>
    Public Property VacationStartDate As Date
        Get
            Return msData.VacationStartDate
        End Get
        Set(value As Date)
            If msData.VacationStartDate <> value Then
                msData.VacationStartDate = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property VacationDays As Integer
        Get
            Return msData.VacationDays
        End Get
        Set(value As Integer)
            If msData.VacationDays <> value Then
                msData.VacationDays = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The same pattern applies to the temporary upgrade. TempUpgradeStartDate and TempUpgradeDays
    ''' do not update TempUpgradeDate.
    ''' </summary>
    Public Property TempUpgradeStartDate As Date
        Get
            Return msData.TempUpgradeStartDate
        End Get
        Set(value As Date)
            If msData.TempUpgradeStartDate <> value Then
                msData.TempUpgradeStartDate = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property TempUpgradeDays As Integer
        Get
            Return msData.TempUpgradeDays
        End Get
        Set(value As Integer)
            If msData.TempUpgradeDays <> value Then
                msData.TempUpgradeDays = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property SSN As String
        Get
            Return msData.SSN
        End Get
        Set(value As String)
            If msData.SSN <> value Then
                msData.SSN = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The home and company address fields are free text. Nothing formats or validates state IDs,
    ''' zip codes, phones or emails before they are compared and stored.
    ''' </summary>
    Public Property HomeAddress As String
        Get
            Return msData.HomeAddress
        End Get
        Set(value As String)
            If msData.HomeAddress <> value Then
                msData.HomeAddress = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property HomeCity As String
        Get
            Return msData.HomeCity
        End Get
        Set(value As String)
            If msData.HomeCity <> value Then
                msData.HomeCity = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property HomeStateID As String
        Get
            Return msData.HomeStateID
        End Get
        Set(value As String)
            If msData.HomeStateID <> value Then
                msData.HomeStateID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property HomeZipCode As String
        Get
            Return msData.HomeZipCode
        End Get
        Set(value As String)
            If msData.HomeZipCode <> value Then
                msData.HomeZipCode = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property HomePhone As String
        Get
            Return msData.HomePhone
        End Get
        Set(value As String)
            If msData.HomePhone <> value Then
                msData.HomePhone = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property HomeMobile As String
        Get
            Return msData.HomeMobile
        End Get
        Set(value As String)
            If msData.HomeMobile <> value Then
                msData.HomeMobile = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property HomeEmail As String
        Get
            Return msData.HomeEmail
        End Get
        Set(value As String)
            If msData.HomeEmail <> value Then
                msData.HomeEmail = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Each emergency contact has four fields that are set one at a time. Assigning all four raises
    ''' mbDirty on the first real change, and the later assignments leave it True.
    ''' </summary>
    Public Property EmergencyContact1Name As String
        Get
            Return msData.EmergencyContact1Name
        End Get
        Set(value As String)
            If msData.EmergencyContact1Name <> value Then
                msData.EmergencyContact1Name = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property EmergencyContact1RelationshipID As String
        Get
            Return msData.EmergencyContact1RelationshipID
        End Get
        Set(value As String)
            If msData.EmergencyContact1RelationshipID <> value Then
                msData.EmergencyContact1RelationshipID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property EmergencyContact1HomePhone As String
        Get
            Return msData.EmergencyContact1HomePhone
        End Get
        Set(value As String)
            If msData.EmergencyContact1HomePhone <> value Then
                msData.EmergencyContact1HomePhone = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property EmergencyContact1MobilePhone As String
        Get
            Return msData.EmergencyContact1MobilePhone
        End Get
        Set(value As String)
            If msData.EmergencyContact1MobilePhone <> value Then
                msData.EmergencyContact1MobilePhone = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property EmergencyContact2Name As String
        Get
            Return msData.EmergencyContact2Name
        End Get
        Set(value As String)
            If msData.EmergencyContact2Name <> value Then
                msData.EmergencyContact2Name = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property EmergencyContact2RelationshipID As String
        Get
            Return msData.EmergencyContact2RelationshipID
        End Get
        Set(value As String)
            If msData.EmergencyContact2RelationshipID <> value Then
                msData.EmergencyContact2RelationshipID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property EmergencyContact2HomePhone As String
        Get
            Return msData.EmergencyContact2HomePhone
        End Get
        Set(value As String)
            If msData.EmergencyContact2HomePhone <> value Then
                msData.EmergencyContact2HomePhone = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property EmergencyContact2MobilePhone As String
        Get
            Return msData.EmergencyContact2MobilePhone
        End Get
        Set(value As String)
            If msData.EmergencyContact2MobilePhone <> value Then
                msData.EmergencyContact2MobilePhone = value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored apart from CardholderType and SupervisorID. Setting this to True does not set
    ''' CardholderType to Supervisor (3), and no reverse link exists in this class.
    ''' </summary>
    Public Property IsSupervisor As Boolean
        Get
            Return msData.IsSupervisor
        End Get
        Set(value As Boolean)
            If msData.IsSupervisor <> value Then
                msData.IsSupervisor = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' CompanyName is declared with the company fields, but its position in ParamString does not
    ''' follow declaration order. Any change to the output order has to be made in ParamString
    ''' itself.
    ''' </summary>
    Public Property CompanyName As String
        Get
            Return msData.CompanyName
        End Get
        Set(value As String)
            If msData.CompanyName <> value Then
                msData.CompanyName = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CompanyAddress As String
        Get
            Return msData.CompanyAddress
        End Get
        Set(value As String)
            If msData.CompanyAddress <> value Then
                msData.CompanyAddress = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CompanyCity As String
        Get
            Return msData.CompanyCity
        End Get
        Set(value As String)
            If msData.CompanyCity <> value Then
                msData.CompanyCity = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CompanyStateID As String
        Get
            Return msData.CompanyStateID
        End Get
        Set(value As String)
            If msData.CompanyStateID <> value Then
                msData.CompanyStateID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CompanyZip As String
        Get
            Return msData.CompanyZip
        End Get
        Set(value As String)
            If msData.CompanyZip <> value Then
                msData.CompanyZip = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CompanyWorkPhone As String
        Get
            Return msData.CompanyWorkPhone
        End Get
        Set(value As String)
            If msData.CompanyWorkPhone <> value Then
                msData.CompanyWorkPhone = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CompanyExtension As String
        Get
            Return msData.CompanyExtension
        End Get
        Set(value As String)
            If msData.CompanyExtension <> value Then
                msData.CompanyExtension = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property CompanyEmail As String
        Get
            Return msData.CompanyEmail
        End Get
        Set(value As String)
            If msData.CompanyEmail <> value Then
                msData.CompanyEmail = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like the other Date properties, the comparison covers the time of day as well as the date.
    ''' </summary>
    Public Property HireDate As Date
        Get
            Return msData.HireDate
        End Get
        Set(value As Date)
            If msData.HireDate <> value Then
                msData.HireDate = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property DepartmentID As String
        Get
            Return msData.DepartmentID
        End Get
        Set(value As String)
            If msData.DepartmentID <> value Then
                msData.DepartmentID = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' A text ID with no link in this class to IsSupervisor or to any other cardholder's key.
    ''' </summary>
    Public Property SupervisorID As String
        Get
            Return msData.SupervisorID
        End Get
        Set(value As String)
            If msData.SupervisorID <> value Then
                msData.SupervisorID = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' The image setters do not compare before assigning. Assigning the same image again, or
    ''' Nothing over Nothing, still marks the object dirty. This applies to Photo, Signature and the
    ''' three biometric template images.
    ''' </summary>
    Public Property Photo As Image
        Get
            ' Any change made to the returned image, instead of assigning a new one, happens
            ' without the setter running. mbDirty stays as it was in that case.
            Return msData.Photo
        End Get
        Set(value As Image)
            msData.Photo = value
            mbDirty = True
        End Set
    End Property
    Public Property Signature As Image
        Get
            Return msData.Signature
        End Get
        Set(value As Image)
            msData.Signature = value
            mbDirty = True
        End Set
    End Property
    ''' <summary>
    ''' EnableBiometrics does not gate the three biometric template setters, so these images can be
    ''' assigned while it is False.
    ''' </summary>
    Public Property TemplateFingerPrint As Image
        Get
            Return msData.TemplateFingerPrint
        End Get
        Set(value As Image)
            msData.TemplateFingerPrint = value
            mbDirty = True
        End Set
    End Property
    Public Property TemplateIRIS As Image
        Get
            Return msData.TemplateIRIS
        End Get
        Set(value As Image)
            msData.TemplateIRIS = value
            mbDirty = True
        End Set
    End Property
    Public Property TemplateHand As Image
        Get
            Return msData.TemplateHand
        End Get
        Set(value As Image)
            msData.TemplateHand = value
            mbDirty = True
        End Set
    End Property
    ''' <summary>
    ''' LayoutTemplateID and EncodingFormatID are kept as text IDs. Nothing here checks them against
    ''' any list.
    ''' </summary>
    Public Property LayoutTemplateID As String
        Get
            Return msData.LayoutTemplateID
        End Get
        Set(value As String)
            If msData.LayoutTemplateID <> value Then
                msData.LayoutTemplateID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property EncodingFormatID As String
        Get
            Return msData.EncodingFormatID
        End Get
        Set(value As String)
            If msData.EncodingFormatID <> value Then
                msData.EncodingFormatID = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Turning this off does not clear the biometric template images, and turning it on does not
    ''' require them. Each image stays as last assigned.
    ''' </summary>
    Public Property EnableBiometrics As Boolean
        Get
            Return msData.EnableBiometrics
        End Get
        Set(value As Boolean)
            If msData.EnableBiometrics <> value Then
                msData.EnableBiometrics = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Custom1 to Custom18 are plain text fields. No code in this class connects them to the Custom
    ''' members of enumCardholderType. They go into ParamString in number order.
    ''' </summary>
    Public Property Custom1 As String
        Get
            Return msData.Custom1
        End Get
        Set(value As String)
            If msData.Custom1 <> value Then
                msData.Custom1 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom2 As String
        Get
            Return msData.Custom2
        End Get
        Set(value As String)
            If msData.Custom2 <> value Then
                msData.Custom2 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom3 As String
        Get
            Return msData.Custom3
        End Get
        Set(value As String)
            If msData.Custom3 <> value Then
                msData.Custom3 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom4 As String
        Get
            Return msData.Custom4
        End Get
        Set(value As String)
            If msData.Custom4 <> value Then
                msData.Custom4 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom5 As String
        Get
            Return msData.Custom5
        End Get
        Set(value As String)
            If msData.Custom5 <> value Then
                msData.Custom5 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom6 As String
        Get
            Return msData.Custom6
        End Get
        Set(value As String)
            If msData.Custom6 <> value Then
                msData.Custom6 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom7 As String
        Get
            Return msData.Custom7
        End Get
        Set(value As String)
            If msData.Custom7 <> value Then
                msData.Custom7 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom8 As String
        Get
            Return msData.Custom8
        End Get
        Set(value As String)
            If msData.Custom8 <> value Then
                msData.Custom8 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom9 As String
        Get
            Return msData.Custom9
        End Get
        Set(value As String)
            If msData.Custom9 <> value Then
                msData.Custom9 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom10 As String
        Get
            Return msData.Custom10
        End Get
        Set(value As String)
            If msData.Custom10 <> value Then
                msData.Custom10 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom11 As String
        Get
            Return msData.Custom11
        End Get
        Set(value As String)
            If msData.Custom11 <> value Then
                msData.Custom11 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom12 As String
        Get
            Return msData.Custom12
        End Get
        Set(value As String)
            If msData.Custom12 <> value Then
                msData.Custom12 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom13 As String
        Get
            Return msData.Custom13
        End Get
        Set(value As String)
            If msData.Custom13 <> value Then
                msData.Custom13 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom14 As String
        Get
            Return msData.Custom14
        End Get
        Set(value As String)
            If msData.Custom14 <> value Then
                msData.Custom14 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom15 As String
        Get
            Return msData.Custom15
        End Get
        Set(value As String)
            If msData.Custom15 <> value Then
                msData.Custom15 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom16 As String
        Get
            Return msData.Custom16
        End Get
        Set(value As String)
            If msData.Custom16 <> value Then
                msData.Custom16 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom17 As String
        Get
            Return msData.Custom17
        End Get
        Set(value As String)
            If msData.Custom17 <> value Then
                msData.Custom17 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Custom18 As String
        Get
            Return msData.Custom18
        End Get
        Set(value As String)
            If msData.Custom18 <> value Then
                msData.Custom18 = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' UserLevel10 to UserLevel17 are eight independent Integers with no range check. In
    ''' ParamString they follow Custom18 in the same order.
    ''' </summary>
    Public Property UserLevel10 As Integer
        Get
            Return msData.UserLevel10
        End Get
        Set(value As Integer)
            If msData.UserLevel10 <> value Then
                msData.UserLevel10 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel11 As Integer
        Get
            Return msData.UserLevel11
        End Get
        Set(value As Integer)
            If msData.UserLevel11 <> value Then
                msData.UserLevel11 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel12 As Integer
        Get
            Return msData.UserLevel12
        End Get
        Set(value As Integer)
            If msData.UserLevel12 <> value Then
                msData.UserLevel12 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel13 As Integer
        Get
            Return msData.UserLevel13
        End Get
        Set(value As Integer)
            If msData.UserLevel13 <> value Then
                msData.UserLevel13 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel14 As Integer
        Get
            Return msData.UserLevel14
        End Get
        Set(value As Integer)
            If msData.UserLevel14 <> value Then
                msData.UserLevel14 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel15 As Integer
        Get
            Return msData.UserLevel15
        End Get
        Set(value As Integer)
            If msData.UserLevel15 <> value Then
                msData.UserLevel15 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel16 As Integer
        Get
            Return msData.UserLevel16
        End Get
        Set(value As Integer)
            If msData.UserLevel16 <> value Then
                msData.UserLevel16 = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UserLevel17 As Integer
        Get
            Return msData.UserLevel17
        End Get
        Set(value As Integer)
            If msData.UserLevel17 <> value Then
                msData.UserLevel17 = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' From GlobalLinkID through AccessGroupList, a real change raises mbAudit as well as mbDirty.
    ''' The properties above this point raise only mbDirty.
    ''' </summary>
    Public Property GlobalLinkID As String
        Get
            Return msData.GlobalLinkID
        End Get
        Set(value As String)
            If msData.GlobalLinkID <> value Then
                ' mbAudit is raised first, then the store is written and mbDirty raised, with
                ' nothing in between. After a real change, both flags are set; after an equal
                ' value, neither is touched.
                mbAudit = True
                msData.GlobalLinkID = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property ChangeUseCount As Boolean
        Get
            Return msData.ChangeUseCount
        End Get
        Set(value As Boolean)
            ' ChangeUseCount and UseCounter are separate fields. Flipping this flag does not reset
            ' or change the counter.
            If msData.ChangeUseCount <> value Then
                mbAudit = True
                msData.ChangeUseCount = value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property UseCounter As Integer
        Get
            Return msData.UseCounter
        End Get
        Set(value As Integer)
            ' Moving UseCounter from 3 to 4 raises mbAudit and mbDirty. Writing 4 again raises
            ' neither, so repeated equal writes leave the audit state alone.
            If msData.UseCounter <> value Then
                mbAudit = True
                msData.UseCounter = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Each member has an explicit number, and the numbers leave gaps at 14 to 31 and 36 to 63.
    ''' Custom1 to Custom10 run from 64 to 73. CardholderType carries the number, not the name, so
    ''' existing values must not be renumbered.
    ''' </summary>
    Public Enum enumCardholderType
        ''' <summary>
        ''' 0 is the default of any enum variable, so a CardholderType that was never assigned reads
        ''' as None.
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
        Visitor = 32
        Temporary = 33
        Contractor = 34
        Vendor = 35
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
    ''' The comparison uses the underlying numbers, so Visitor (32) to Temporary (33) is a change. A
    ''' number with no named member, such as 20, can still be stored if a caller converts it, since
    ''' VB enums do not restrict their values.
    ''' </summary>
    Public Property CardholderType As enumCardholderType
        Get
            Return msData.CardholderType
        End Get
        Set(value As enumCardholderType)
            If msData.CardholderType <> value Then
                mbAudit = True
                msData.CardholderType = value
                mbDirty = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Category and DisplayName group and label this property in a property grid. The third
    ''' attribute carries the text DynamicDisabler, which matches the callback method at the end of
    ''' this class, so keep the two names in step.
    ''' </summary>
    <Category("Options")> _
    <DisplayName("Access Mode")> _
<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property AccessMode As enumAccessMode
        Get
            Return msData.AccessMode
        End Get
        Set(value As enumAccessMode)
            ' The comparison uses the member numbers, so None (0) to UseLockDefault (255) raises
            ' both flags.
            If msData.AccessMode <> value Then
                mbAudit = True
                msData.AccessMode = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored apart from AccessMode. Setting AccessAlways to True leaves AccessMode at whatever
    ''' member it holds, including None.
    ''' </summary>
    <Category("Options")> _
    <DisplayName("Access Always")> _
<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property AccessAlways As Boolean
        Get
            Return msData.AccessAlways
        End Get
        Set(value As Boolean)
            If msData.AccessAlways <> value Then
                mbAudit = True
                msData.AccessAlways = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' ReadOnly only blocks editing in a property grid. The setter stays public, and any code
    ''' assignment that changes the value sets both mbAudit and mbDirty.
    ''' </summary>
    <Category("Audit")> _
    <[ReadOnly](True)> _
    <DisplayName("Universal Serial Number")> _
    <ZenreRix.AdvancedProperty(True)>
    <MergableProperty(False)>
    <Description("Represents the sequential increment each time this object is saved.")> _
    <ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property USN As Long
        Get
            Return msData.USN
        End Get
        Set(value As Long)
            ' The value is a Long and is stored exactly as given. The setter does not increment
            ' anything itself, so any sequence of saves must come from the code that assigns it.
            If msData.USN <> value Then
                mbAudit = True
                msData.USN = value
                mbDirty = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' The Contact category places Note with contact data in the grid, yet a change still raises
    ''' mbAudit, like the other properties in this run.
    ''' </summary>
    <Category("Contact")> _
<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property Note As String
        Get
            Return msData.Note
        End Get
        Set(value As String)
            If msData.Note <> value Then
                mbAudit = True
                msData.Note = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' MergableProperty(False) keeps this property out of a property grid when several objects are
    ''' selected together, so it is edited one object at a time. USN carries the same setting.
    ''' </summary>
    <Category("Audit")> _
<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")> _
    <MergableProperty(False)> _
    Public Property AccountID As String
        Get
            Return msData.AccountID
        End Get
        Set(value As String)
            If msData.AccountID <> value Then
                mbAudit = True
                msData.AccountID = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Held as one string, separate from AccessGroupID, and compared as whole text. Reordering the
    ''' same entries, as from a,b to b,a, counts as a change.
    ''' </summary>
    <Category("Access Rights")> _
<ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler")> _
    Public Property AccessGroupList As String
        Get
            Return msData.AccessGroupList
        End Get
        Set(value As String)
            If msData.AccessGroupList <> value Then
                mbAudit = True
                msData.AccessGroupList = value
                mbDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Raises only mbDirty, not mbAudit, unlike the properties just before it.
    ''' </summary>
    Public Property EntraGuardDialSchedule As String
        Get
            ' This is the last value in ParamString, at position 110, directly after CompanyName.
            Return msData.EntraGuardDialSchedule
        End Get
        Set(value As String)
            If msData.EntraGuardDialSchedule <> value Then
                msData.EntraGuardDialSchedule = value
                mbDirty = True
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Loads this template in place from usp_CardHolderTemplate_GetByKey_WithChildren by its ID.
    ''' Returns False when the reader cannot be opened or any exception occurs, and True otherwise.
    ''' </summary>
    Function GetByKeyWithChildren(sID As String) As Boolean
        ' Every step, from creating the DAC to mapping the row, sits inside this Try. A failure at
        ' any step becomes False, and the exception is dropped, so callers get no detail about
        ' which step failed.
        Try
            ' A new DAC is created on each call, and nothing from it is kept on this object
            ' afterwards.
            Dim tDAC As ALBEDEX.DAC = New ALBEDEX.DAC()

            ' The ID is embedded as a quoted SQL literal, so each single quote is doubled to keep
            ' it inside the literal. An ID of ab'c is sent as 'ab''c'.
            Dim sSQL As String = "exec usp_CardHolderTemplate_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'"
            ' A False result returns at once, before the reader or schema is touched.
            If tDAC.execReader(sSQL) = True Then
                ' The schema is loaded before the first Read, and LoadObject follows Read. That
                ' order puts the reader on the first result row when its values are mapped.
                tDAC.LoadSchema()
                ' Only the first row is read here, and any further rows are left unread.
                tDAC.mdataReader.Read()
                ' Fills this same instance rather than returning a new one, so references the
                ' caller already holds see the loaded values.
                tDAC.LoadObject(Me)
            Else
                ' A False from execReader comes back as False, the same result an exception gives.
                Return False
            End If
            ' Clears only the local reference on the success path, which then falls through to
            ' return True.
            tDAC = Nothing
        Catch ex As Exception
            Return False
        End Try

        ' Reached only when execReader returned True and no later step threw.
        Return True
    End Function
    ''' <summary>
    ''' Builds a 110-item Object array read straight from msData, so values come out exactly as
    ''' stored. CleanDataString then turns the array into the returned text. Dates, Booleans, images
    ''' and enum values go in as their own types, not as preformatted strings.
    ''' </summary>
    Public Overrides Function ParamString() As String
        ' Values are positional, so this order is the contract with whatever consumes the string.
        ' CompanyName sits second to last, away from the other company fields. Inserting, removing
        ' or moving any entry shifts every later position.
        Dim sArray() As Object = {msData.CardHolderTemplateID, msData.Description, msData.NumberOfRecords, msData.Option_Card, msData.OptionPIN, msData.NumberOfPinDigits, msData.StartCardNumber, msData.Option_ActivateDate, _
                                  msData.Option_ExpireDate, msData.ExpireDateDays, msData.AccessGroupID, msData.UserGroupID, msData.First_Name, msData.Middle_Name, msData.Last_Name, msData.PIN, _
                                  msData.CardStatusID, msData.CostCenterID, msData.ExpirationReasonID, msData.LocationID, msData.RelationshipID, msData.ActivationDate, msData.ExpirationDate, msData.VacationDate, _
                                  msData.TempUpgradeDate, msData.NeverExpire, msData.TemporaryActivation, msData.TemporaryDays, msData.ExemptFromAPB, msData.UseADATiming, msData.PINExempt, msData.EnableVaction, _
                                  msData.EnableTempUpgrade, msData.VacationStartDate, msData.VacationDays, msData.TempUpgradeStartDate, msData.TempUpgradeDays, msData.SSN, msData.HomeAddress, msData.HomeCity, _
                                  msData.HomeStateID, msData.HomeZipCode, msData.HomePhone, msData.HomeMobile, msData.HomeEmail, msData.EmergencyContact1Name, msData.EmergencyContact1RelationshipID, msData.EmergencyContact1HomePhone, _
                                  msData.EmergencyContact1MobilePhone, msData.EmergencyContact2Name, msData.EmergencyContact2RelationshipID, msData.EmergencyContact2HomePhone, msData.EmergencyContact2MobilePhone, msData.IsSupervisor, msData.CompanyAddress, msData.CompanyCity, _
                                  msData.CompanyStateID, msData.CompanyZip, msData.CompanyWorkPhone, msData.CompanyExtension, msData.CompanyEmail, msData.HireDate, msData.DepartmentID, msData.SupervisorID, _
                                  msData.Photo, msData.Signature, msData.TemplateFingerPrint, msData.TemplateIRIS, msData.TemplateHand, msData.LayoutTemplateID, msData.EncodingFormatID, msData.EnableBiometrics, _
                                  msData.Custom1, msData.Custom2, msData.Custom3, msData.Custom4, msData.Custom5, msData.Custom6, msData.Custom7, msData.Custom8, _
                                  msData.Custom9, msData.Custom10, msData.Custom11, msData.Custom12, msData.Custom13, msData.Custom14, msData.Custom15, msData.Custom16, _
                                  msData.Custom17, msData.Custom18, msData.UserLevel10, msData.UserLevel11, msData.UserLevel12, msData.UserLevel13, msData.UserLevel14, msData.UserLevel15, _
                                  msData.UserLevel16, msData.UserLevel17, msData.GlobalLinkID, msData.ChangeUseCount, msData.UseCounter, msData.CardholderType, msData.USN, msData.AccessMode, _
                                  msData.AccessAlways, msData.Note, msData.AccountID, msData.AccessGroupList, msData.CompanyName, msData.EntraGuardDialSchedule}
        ' USN sits at position 103 and AccessMode at 104, the reverse of their declaration order,
        ' so the array order cannot be derived from the properties.
        Return CleanDataString(sArray)
    End Function
    ''' <summary>
    ''' Reads the key through the property getter, while ParamString reads msData directly; both
    ''' reach the same field.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        ' A never-set ID yields an empty string rather than Nothing, so callers can concatenate or
        ' compare the result without a null check.
        If CardHolderTemplateID Is Nothing Then
            Return ""
        End If
        ' ToString on a String returns the same text, so a key made by NewPrimaryKey comes back
        ' unchanged.
        Return CardHolderTemplateID.ToString
    End Function
    ''' <summary>
    ''' After this runs, PrimaryKeyString no longer returns an empty string, because the ID now
    ''' holds a non-empty GUID string.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()
        ' Assigns through the property, so the new key also marks the object dirty, and any
        ' existing ID is replaced. Guid.ToString() gives the 36-character hyphenated form: 32 hex
        ' digits in groups of 8-4-4-4-12.
        CardHolderTemplateID = Guid.NewGuid.ToString()
    End Sub
    ''' <summary>Set by the host to show the advanced properties.</summary>
    Public mbAdvanced As Boolean = False

    ''' <summary>Grid callback: advanced properties show only in advanced mode.</summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' Only properties whose attributes report IsAdvanced are switched; all others keep the
        ' IsBrowsable value they arrived with. Six properties name this callback: AccessMode,
        ' AccessAlways, USN, Note, AccountID and AccessGroupList. Of these, only USN carries
        ' AdvancedProperty(True). With mbAdvanced False an advanced property is hidden, and with
        ' True it is shown.
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
    End Sub

End Class
