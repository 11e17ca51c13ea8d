' Holds a cardholder template as a serializable value type: a block of template settings, then the
' same kind of cardholder fields sCardHolder carries, image fields, and a string of access groups.
' Names mostly match sCardHolder, but the template adds CardStatusID and lacks LastModified,
' DDCardholderType and every EntraGuard field except the dial schedule. It has no logic, so values
' move between it and other records only through code that reads and writes these public fields.
#Region " sCardHolderTemplate Structure Definition "

#Region " Imports "

Imports System
Imports System.Data.SqlClient
#End Region

<Serializable()> _
Public Structure sCardHolderTemplate

#Region "Class Defauult Values "

    'Template definition
    Public CardHolderTemplateID As String
    ''' <summary>
    ''' Option_Card, OptionPIN, Option_ActivateDate and Option_ExpireDate are Integer codes whose
    ''' meaning this structure does not define; NumberOfRecords, StartCardNumber and
    ''' NumberOfPinDigits have no range enforced here, so zero or negative values are accepted.
    ''' </summary>
    Public Description As String
    Public NumberOfRecords As Integer
    Public Option_Card As Integer
    Public OptionPIN As Integer
    Public NumberOfPinDigits As Integer
    Public StartCardNumber As Integer
    Public Option_ActivateDate As Integer
    Public Option_ExpireDate As Integer
    Public ExpireDateDays As Integer

    'Cardholder
    Public AccessGroupID As String
    Public UserGroupID As String
    Public First_Name As String
    Public Middle_Name As String
    Public Last_Name As String
    Public PIN As String
    ''' <summary>
    ''' CardStatusID has the same name as the key field of sCardStatus and sCredential.
    ''' </summary>
    Public CardStatusID As String
    Public CostCenterID As String
    Public ExpirationReasonID As String
    Public LocationID As String
    Public RelationshipID As String
    ''' <summary>
    ''' As in sCardHolder, unset DateTime fields hold DateTime.MinValue, and ExpireDateDays above is
    ''' stored apart from ExpirationDate with nothing here linking them.
    ''' </summary>
    Public ActivationDate As DateTime
    Public ExpirationDate As DateTime
    Public VacationDate As DateTime
    Public TempUpgradeDate As DateTime
    Public NeverExpire As Boolean
    Public TemporaryActivation As Boolean
    Public TemporaryDays As Integer
    Public ExemptFromAPB As Boolean
    Public UseADATiming As Boolean
    Public PINExempt As Boolean
    Public EnableVaction As Boolean
    Public EnableTempUpgrade As Boolean
    Public VacationStartDate As DateTime
    Public VacationDays As Integer
    Public TempUpgradeStartDate As DateTime
    Public TempUpgradeDays As Integer
    Public SSN As String
    Public HomeAddress As String
    Public HomeCity As String
    Public HomeStateID As String
    Public HomeZipCode As String
    Public HomePhone As String
    Public HomeMobile As String
    Public HomeEmail As String
    Public EmergencyContact1Name As String
    Public EmergencyContact1RelationshipID As String
    Public EmergencyContact1HomePhone As String
    Public EmergencyContact1MobilePhone As String
    Public EmergencyContact2Name As String
    Public EmergencyContact2RelationshipID As String
    Public EmergencyContact2HomePhone As String
    Public EmergencyContact2MobilePhone As String
    Public IsSupervisor As Boolean
    Public CompanyAddress As String
    Public CompanyCity As String
    Public CompanyStateID As String
    Public CompanyZip As String
    Public CompanyWorkPhone As String
    Public CompanyExtension As String
    Public CompanyEmail As String
    Public HireDate As DateTime
    Public DepartmentID As String
    Public SupervisorID As String

    'Cardholder images
    Public Photo As System.Drawing.Image
    ''' <summary>
    ''' System.Drawing.Image is a class, so Photo, Signature and the three template images are
    ''' references: copying the structure shares the same Image objects, and disposing one through
    ''' any copy affects all of them.
    ''' </summary>
    Public Signature As System.Drawing.Image
    Public TemplateFingerPrint As System.Drawing.Image
    Public TemplateIRIS As System.Drawing.Image
    Public TemplateHand As System.Drawing.Image

    Public LayoutTemplateID As String
    Public EncodingFormatID As String

    'Biometrics
    Public EnableBiometrics As Boolean
    ''' <summary>
    ''' Custom1 to Custom18 and UserLevel10 to UserLevel17 match the fields of the same names in
    ''' sCardHolder.
    ''' </summary>
    Public Custom1 As String
    Public Custom2 As String
    Public Custom3 As String
    Public Custom4 As String
    Public Custom5 As String
    Public Custom6 As String
    Public Custom7 As String
    Public Custom8 As String
    Public Custom9 As String
    Public Custom10 As String
    Public Custom11 As String
    Public Custom12 As String
    Public Custom13 As String
    Public Custom14 As String
    Public Custom15 As String
    Public Custom16 As String
    Public Custom17 As String
    Public Custom18 As String
    Public UserLevel10 As Integer
    Public UserLevel11 As Integer
    Public UserLevel12 As Integer
    Public UserLevel13 As Integer
    Public UserLevel14 As Integer
    Public UserLevel15 As Integer
    Public UserLevel16 As Integer
    Public UserLevel17 As Integer

    'Configuration
    Public GlobalLinkID As String
    ''' <summary>
    ''' ChangeUseCount is a Boolean kept beside the UseCounter Integer; nothing here ties the flag
    ''' to the count.
    ''' </summary>
    Public ChangeUseCount As Boolean
    Public UseCounter As Integer
    Public CardholderType As Integer 'Personnel

    Public USN As Long 'So we can call this version independent
    Public AccessMode As Integer
    Public AccessAlways As Boolean
    Public AccountID As String
    Public Note As String

    ''' <summary>
    ''' AccessGroupList is one string, separate from the single AccessGroupID above; how several
    ''' groups are packed into it is not set by this structure.
    ''' </summary>
    Public AccessGroupList As String '-----Holds the a set of access groups (only one if you are making one card template)
    Public CompanyName As String '-----There is a record for this property but we did not know what to do with it at the time so we just add the field with no functionality to it.
    Public EntraGuardDialSchedule As String ' ----- Entraguard dial schedule isn't normally templated but we are having issued saving it sometimes

#End Region ' sCardHolderTemplate Class Defauult Values 

End Structure
#End Region ' sCardHolderTemplate Structure Definition
