' Holds one cardholder record as a serializable value type with public fields and no logic, so
' nothing here checks or links the values; whatever fills it must keep them consistent. Because it
' is a Structure, assigning it or passing it ByVal copies every field, and a change to the copy
' leaves the original untouched. Several fields share names with other structures here, such as
' AccessGroupID with sAccessGroup and CardHolderID with sCardHolderDownload.
#Region " sCardHolder Structure Definition "
#Region " Imports "

Imports System
Imports System.Data.SqlClient

#End Region  'Imports
<Serializable()> _
Public Structure sCardHolder

#Region " sCardHolder Class Defauult Values "

    ''' <summary>
    ''' IDs are strings, so an unset key is Nothing rather than zero; with VB's = operator a Nothing
    ''' string compares equal to an empty string.
    ''' </summary>
    Public CardHolderID As String
    Public AccessGroupID As String
    Public UserGroupID As String
    Public CostCenterID As String
    Public ExpirationReasonID As String
    Public LocationID As String
    Public RelationshipID As String
    Public First_Name As String
    Public Middle_Name As String
    Public Last_Name As String
    Public PIN As String
    ''' <summary>
    ''' DateTime is a value type, so a date field that is never set holds DateTime.MinValue rather
    ''' than Nothing.
    ''' </summary>
    Public ActivationDate As DateTime
    Public ExpirationDate As DateTime
    Public VacationDate As DateTime
    Public TempUpgradeDate As DateTime
    ''' <summary>
    ''' NeverExpire and ExpirationDate are stored independently; setting one does not change the
    ''' other.
    ''' </summary>
    Public NeverExpire As Boolean
    Public TemporaryActivation As Boolean
    Public TemporaryDays As Integer
    Public ExemptFromAPB As Boolean
    Public UseADATiming As Boolean
    Public PINExempt As Boolean
    ''' <summary>
    ''' The vacation and temporary-upgrade settings each come as a Boolean switch, a start date and
    ''' an Integer day count, kept apart from VacationDate and TempUpgradeDate; nothing here derives
    ''' one from another.
    ''' </summary>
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
    Public CompanyName As String
    Public HireDate As DateTime
    Public DepartmentID As String
    Public SupervisorID As String
    Public LayoutTemplateID As String
    Public EncodingFormatID As String
    Public EnableBiometrics As Boolean
    ''' <summary>
    ''' Eighteen free-form string fields, Custom1 to Custom18.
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
    ''' <summary>
    ''' Eight Integer fields numbered 10 to 17; sCardHolderDownload and sCardHolderTemplate carry
    ''' the same eight.
    ''' </summary>
    Public UserLevel10 As Integer
    Public UserLevel11 As Integer
    Public UserLevel12 As Integer
    Public UserLevel13 As Integer
    Public UserLevel14 As Integer
    Public UserLevel15 As Integer
    Public UserLevel16 As Integer
    Public UserLevel17 As Integer
    Public LastModified As DateTime
    Public GlobalLinkID As String
    Public ChangeUseCount As Boolean
    Public UseCounter As Integer
    Public CardholderType As Integer
    Public USN As Long 'So we can call this version independent
    Public AccessMode As Integer '6.6
    Public AccessAlways As Boolean '6.6
    Public AccountID As String
    Public Note As String
    Public EntraGuardID As String
    Public EntraGuardPhoneNumber As String
    Public EntraGuardDirectoryCode As String
    Public EntraGuardDialSchedule As String
    Public EntraGuardNameDisplay As Boolean
    Public EntraGuardNameDisplayText As String
    ''' <summary>
    ''' Byte limits this value to 0 through 255; assigning a larger Integer throws an
    ''' OverflowException under VB's default overflow checking.
    ''' </summary>
    Public DDCardholderType As Byte

#End Region

End Structure
#End Region
