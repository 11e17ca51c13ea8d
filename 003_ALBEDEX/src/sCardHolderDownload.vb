' Carries a subset of a cardholder's fields as a serializable value type, mostly with the same
' names as sCardHolder, plus a Byte array, a Long and an Integer field that sCardHolder lacks.
' Date here is the same type as DateTime in sCardHolder, so those date fields copy across without
' conversion. Being a Structure, it is copied whole on assignment.
#Region " CardHolderDownloadBase Structure Definition "
#Region " Imports "

Imports System
#End Region

<Serializable()> _
Public Structure sCardHolderDownload

    Public CardHolderID As String
    Public AccessGroupID As String
    Public ExemptFromAPB As Boolean
    Public UseADATiming As Boolean
    Public PINExempt As Boolean
    Public EnableBiometrics As Boolean

    Public PIN As String
    Public ActivationDate As Date
    Public ExpirationDate As Date
    Public NeverExpire As Boolean

    Public EnableVaction As Boolean
    Public VacationStartDate As Date
    Public VacationDays As Integer

    Public TempUpgradeStartDate As Date
    Public TempUpgradeDays As Integer

    Public UserLevel10 As Integer
    Public UserLevel11 As Integer
    Public UserLevel12 As Integer
    Public UserLevel13 As Integer
    Public UserLevel14 As Integer
    Public UserLevel15 As Integer
    Public UserLevel16 As Integer
    Public UserLevel17 As Integer
    Public ChangeUseCount As Boolean
    Public UseCounter As Integer
    ''' <summary>
    ''' Byte() is a reference type, so copying the structure copies only the reference and both
    ''' copies share one array.
    ''' </summary>
    Public TemplateBioscrypt As Byte()
    Public CardholderType As Integer '7.6
    Public AccessMode As Integer
    Public AccessAlways As Boolean
    Public LastCardholderDownload As Long
    Public EntraGuardID As String
    Public EntraGuardPhoneNumber As String
    Public EntraGuardDirectoryCode As String
    Public EntraGuardDialSchedule As String
    Public EntraGuardNameDisplay As Boolean
    Public EntraGuardNameDisplayText As String

    ' This is only needed to display the cardholder name in the SPGIncrementalCardholderDownloadCancel log messages and alarms.
    Public First_Name As String
    Public Middle_Name As String
    Public Last_Name As String
    Public DestinationDispatchCardholderType As Integer

End Structure
#End Region
