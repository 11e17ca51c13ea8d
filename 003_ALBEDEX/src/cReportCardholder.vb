' Holds one cardholder record for reporting as a serializable object that keeps every value in a
' single sReportCardholder field and exposes each value through a read/write property. Each setter
' compares the incoming value with the stored one and writes it only when they differ, so
' repeating an assignment with the same value leaves the object's flags untouched. Custom1 through
' Custom18, CardholderType and AccessMode raise both the dirty and the audit flag on a change,
' while the other properties raise only the dirty flag. Two enumerations give the numeric codes
' for cardholder types and access modes, and the three overrides at the end produce no key, no
' parameter text and no new key.
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports ALBEDEXUtility

''' <summary>
''' Because of the Serializable attribute, a formatter walks the instance fields, so msData's type
''' and everything inside it must also be serializable or serialization throws.
''' </summary>
<Serializable()> Public Class cReportCardholder
    Inherits ObjectBase

    ''' <summary>
    ''' This is the only storage every property reads and writes. Assigning it through the second
    ''' constructor replaces all values at once, with no property setters involved.
    ''' </summary>
    Private msData As sReportCardholder

#Region "Public Enumerations"
    ''' <summary>
    ''' The cardholder type enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enumCardholderType As Integer
        ''' <summary>
        ''' Zero is the default value of any .NET enumeration, so a field of this type that was
        ''' never assigned reads as None.
        ''' </summary>
        None = 0
        Master = 1                  ' Access to all readers for all times.  Must have card granted access to a reader.
        Emergency = 2               ' Access to all readers for all times.  Must have card granted access to a reader.
        Supervisor = 3              ' Access to all readers for all times.  Must have card granted access to a reader.
        NormalUser = 4              ' Access to specified readers during the specified time zone.
        Extended = 5                ' Access to specified readers during the specified time zone, extended locked door access.
        Passage = 6                 ' Access to specified readers during the specified time zone, unlocks the door and leaves it unlocked. Must present card again to relock door.
        OneTimeUser = 7             ' Access to specified readers during the specified time zone once, then access is denied.
        Panic = 8                   ' Access to specified readers during the specified time zone but triggers a panic condition.
        Lockout = 9                 ' Access denied.
        Relock = 10                 ' Access allowed at Master, Emergency, and Supervisor card users can relock this door.
        Notify = 11                 ' Access to specified readers allowed during the specified time zone.  Triggers a notify condition.
        CommUser = 12               ' Special access for remote testing.  Must grant access to a reader.
        Suspended = 13              ' Pro-2200 only.  Card access is suspended until a specific user type presents their card.
        ''' <summary>
        ''' The numbering jumps from 13 to 32 and again from 35 to 64, so codes 14-31 and 36-63 have
        ''' no name. Casting such a number still gives an enumCardholderType, but its ToString
        ''' returns the digits instead of a name.
        ''' </summary>
        Visitor = 32
        Temporary = 33
        Contractor = 34
        Vendor = 35
        ''' <summary>
        ''' The custom codes are contiguous from 64, so CustomN equals 63 plus N. For example,
        ''' Custom5 is 68 and Custom10 is 73.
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
    ''' The access mode enumeration
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enumAccessMode As Integer
        None = 0                    ' Access denied.  Only Master and Emergency cards allow access to the door with this mode.
        ''' <summary>
        ''' Access modes run from 0 to 5 with no gaps. Any other integer cast to this type is not a
        ''' named member, and Enum.IsDefined returns False for it.
        ''' </summary>
        PrimaryOnly = 1             ' Uses the primary access settings.
        PrimaryOrSecondary = 2      ' Only one of the two access settings must be satisfied to gain cardholder access.
        PrimaryAndSecondary = 3     ' Both access settings must be satisfied to gain cardholder access.
        PrimaryThenSecondary = 4    ' Both access settings must be satisfied in sequence to gain cardholder access.
        UseLockDefault = 5          ' Use lock settings.  Determines where access settings are to be found. 
    End Enum
#End Region

    ''' <summary>
    ''' Starts from a newly constructed data value, so every field begins with whatever
    ''' sReportCardholder's own construction gives it.
    ''' </summary>
    Public Sub New()

        Me.msData = New sReportCardholder()
        ' Uses the same text as the sReportCardholder constructor, so objects built either way
        ' carry the same class name.
        Me.mClassName = "ReportCardholder"

    End Sub

    ''' <summary>
    ''' Takes a prepared data value whole without going through the setters, so no dirty or audit
    ''' flag is raised by loading it.
    ''' </summary>
    Public Sub New(ByVal sData As sReportCardholder)

        Me.msData = sData
        Me.mClassName = "ReportCardholder"

    End Sub

    Public Sub New(ByVal reader As IDataReader)


    End Sub

#Region "Public Properties"

    ''' <summary>
    ''' String setters compare with VB's &lt;&gt; operator, which treats Nothing and an empty string
    ''' as equal. Changing First_Name from Nothing to an empty string therefore does not mark the
    ''' object dirty.
    ''' </summary>
    Public Property First_Name As String
        Get

            Return (Me.msData.First_Name)

        End Get
        Set(ByVal Value As String)

            ' Every setter below repeats this compare-before-write step. Only a real change
            ' reaches the assignment, so mbDirty records actual edits rather than every
            ' assignment.
            If Me.msData.First_Name <> Value Then

                Me.msData.First_Name = Value
                ' No code in this class ever sets mbDirty back to False, so once any field has
                ' changed, the flag stays True as far as this class is concerned.
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property Middle_Name As String
        Get

            Return (Me.msData.Middle_Name)

        End Get
        Set(ByVal Value As String)

            If Me.msData.Middle_Name <> Value Then

                Me.msData.Middle_Name = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' The three name parts are stored separately, and no full name is built here. Any ordering,
    ''' such as last name first, has to be done by the code that reads these properties.
    ''' </summary>
    Public Property Last_Name As String
        Get

            Return (Me.msData.Last_Name)

        End Get
        Set(ByVal Value As String)

            If Me.msData.Last_Name <> Value Then

                Me.msData.Last_Name = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Stored and compared as text, so leading zeros survive. A change from "0123" to "123" counts
    ''' as a different value and marks the object dirty.
    ''' </summary>
    Public Property PIN As String
        Get

            Return (Me.msData.PIN)

        End Get
        Set(ByVal Value As String)

            If Me.msData.PIN <> Value Then

                Me.msData.PIN = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Date comparison is exact to the tick. Assigning the same calendar day with a different time
    ''' of day still counts as a change and sets mbDirty.
    ''' </summary>
    Public Property ActivationDate As Date
        Get

            Return (Me.msData.ActivationDate)

        End Get
        Set(ByVal Value As Date)

            If Me.msData.ActivationDate <> Value Then

                Me.msData.ActivationDate = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' The setter does not consult NeverExpire, so a record can hold both an expiration date and
    ''' NeverExpire set to True.
    ''' </summary>
    Public Property ExpirationDate As Date
        Get

            Return (Me.msData.ExpirationDate)

        End Get
        Set(ByVal Value As Date)

            If Me.msData.ExpirationDate <> Value Then

                Me.msData.ExpirationDate = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Stored independently of VacationStartDate; neither setter keeps the two dates in step with
    ''' each other.
    ''' </summary>
    Public Property VacationDate As Date
        Get

            Return (Me.msData.VacationDate)

        End Get
        Set(ByVal Value As Date)

            If Me.msData.VacationDate <> Value Then

                Me.msData.VacationDate = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Boolean setters raise mbDirty only when the value actually flips between True and False.
    ''' </summary>
    Public Property NeverExpire As Boolean
        Get

            Return (Me.msData.NeverExpire)

        End Get
        Set(ByVal Value As Boolean)

            If Me.msData.NeverExpire <> Value Then

                Me.msData.NeverExpire = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Not linked to TemporaryDays: setting one leaves the other exactly as it was.
    ''' </summary>
    Public Property TemporaryActivation As Boolean
        Get

            Return (Me.msData.TemporaryActivation)

        End Get
        Set(ByVal Value As Boolean)

            If Me.msData.TemporaryActivation <> Value Then

                Me.msData.TemporaryActivation = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Accepts any Integer with no range check. A value such as -5 is stored and marks the object
    ''' dirty in the same way as 5.
    ''' </summary>
    Public Property TemporaryDays As Integer
        Get

            Return (Me.msData.TemporaryDays)

        End Get
        Set(ByVal Value As Integer)

            If Me.msData.TemporaryDays <> Value Then

                Me.msData.TemporaryDays = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property ExemptFromAPB As Boolean
        Get

            Return (Me.msData.ExemptFromAPB)

        End Get
        Set(ByVal Value As Boolean)

            If Me.msData.ExemptFromAPB <> Value Then

                Me.msData.ExemptFromAPB = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property UseADATiming As Boolean
        Get

            Return (Me.msData.UseADATiming)

        End Get
        Set(ByVal Value As Boolean)

            If Me.msData.UseADATiming <> Value Then

                Me.msData.UseADATiming = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Independent of PIN. Setting this to True does not clear the stored PIN, and changing PIN
    ''' does not alter this flag.
    ''' </summary>
    Public Property PINExempt As Boolean
        Get

            Return (Me.msData.PINExempt)

        End Get
        Set(ByVal Value As Boolean)

            If Me.msData.PINExempt <> Value Then

                Me.msData.PINExempt = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Nothing in this class depends on this flag. The vacation start date and day count are stored
    ''' whether it is True or False.
    ''' </summary>
    Public Property EnableVaction As Boolean
        Get

            Return (Me.msData.EnableVaction)

        End Get
        Set(ByVal Value As Boolean)

            If Me.msData.EnableVaction <> Value Then

                Me.msData.EnableVaction = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Together with VacationDays this can describe a span, but the class stores both values
    ''' exactly as given and computes no end date from them.
    ''' </summary>
    Public Property VacationStartDate As Date
        Get

            Return (Me.msData.VacationStartDate)

        End Get
        Set(ByVal Value As Date)

            If Me.msData.VacationStartDate <> Value Then

                Me.msData.VacationStartDate = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property VacationDays As Integer
        Get

            Return (Me.msData.VacationDays)

        End Get
        Set(ByVal Value As Integer)

            If Me.msData.VacationDays <> Value Then

                Me.msData.VacationDays = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Held as plain text inside msData, so it travels with every other field whenever the object
    ''' is serialized.
    ''' </summary>
    Public Property SSN As String
        Get

            Return (Me.msData.SSN)

        End Get
        Set(ByVal Value As String)

            If Me.msData.SSN <> Value Then

                Me.msData.SSN = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' The home contact fields down to HomeEmail are free text with no format checks. A phone
    ''' number with or without punctuation is stored exactly as given and compared character by
    ''' character.
    ''' </summary>
    Public Property HomeAddress As String
        Get

            Return (Me.msData.HomeAddress)

        End Get
        Set(ByVal Value As String)

            If Me.msData.HomeAddress <> Value Then

                Me.msData.HomeAddress = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property HomeCity As String
        Get

            Return (Me.msData.HomeCity)

        End Get
        Set(ByVal Value As String)

            If Me.msData.HomeCity <> Value Then

                Me.msData.HomeCity = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property HomeZipCode As String
        Get

            Return (Me.msData.HomeZipCode)

        End Get
        Set(ByVal Value As String)

            If Me.msData.HomeZipCode <> Value Then

                Me.msData.HomeZipCode = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property HomePhone As String
        Get

            Return (Me.msData.HomePhone)

        End Get
        Set(ByVal Value As String)

            If Me.msData.HomePhone <> Value Then

                Me.msData.HomePhone = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property HomeMobile As String
        Get

            Return (Me.msData.HomeMobile)

        End Get
        Set(ByVal Value As String)

            If Me.msData.HomeMobile <> Value Then

                Me.msData.HomeMobile = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property HomeEmail As String
        Get

            Return (Me.msData.HomeEmail)

        End Get
        Set(ByVal Value As String)

            If Me.msData.HomeEmail <> Value Then

                Me.msData.HomeEmail = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' There are two fixed contact slots, each with a name and two phone numbers. There is no
    ''' collection, so adding a third contact would need new members both here and in
    ''' sReportCardholder.
    ''' </summary>
    Public Property EmergencyContact1Name As String
        Get

            Return (Me.msData.EmergencyContact1Name)

        End Get
        Set(ByVal Value As String)

            If Me.msData.EmergencyContact1Name <> Value Then

                Me.msData.EmergencyContact1Name = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property EmergencyContact1HomePhone As String
        Get

            Return (Me.msData.EmergencyContact1HomePhone)

        End Get
        Set(ByVal Value As String)

            If Me.msData.EmergencyContact1HomePhone <> Value Then

                Me.msData.EmergencyContact1HomePhone = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property EmergencyContact1MobilePhone As String
        Get

            Return (Me.msData.EmergencyContact1MobilePhone)

        End Get
        Set(ByVal Value As String)

            If Me.msData.EmergencyContact1MobilePhone <> Value Then

                Me.msData.EmergencyContact1MobilePhone = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property EmergencyContact2Name As String
        Get

            Return (Me.msData.EmergencyContact2Name)

        End Get
        Set(ByVal Value As String)

            If Me.msData.EmergencyContact2Name <> Value Then

                Me.msData.EmergencyContact2Name = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property EmergencyContact2HomePhone As String
        Get

            Return (Me.msData.EmergencyContact2HomePhone)

        End Get
        Set(ByVal Value As String)

            If Me.msData.EmergencyContact2HomePhone <> Value Then

                Me.msData.EmergencyContact2HomePhone = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property EmergencyContact2MobilePhone As String
        Get

            Return (Me.msData.EmergencyContact2MobilePhone)

        End Get
        Set(ByVal Value As String)

            If Me.msData.EmergencyContact2MobilePhone <> Value Then

                Me.msData.EmergencyContact2MobilePhone = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' The company fields mirror the home fields, but the postal code is named CompanyZip rather
    ''' than following the HomeZipCode pattern, so code mapping one group onto the other must match
    ''' names individually.
    ''' </summary>
    Public Property CompanyAddress As String
        Get

            Return (Me.msData.CompanyAddress)

        End Get
        Set(ByVal Value As String)

            If Me.msData.CompanyAddress <> Value Then

                Me.msData.CompanyAddress = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property CompanyCity As String
        Get

            Return (Me.msData.CompanyCity)

        End Get
        Set(ByVal Value As String)

            If Me.msData.CompanyCity <> Value Then

                Me.msData.CompanyCity = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property CompanyZip As String
        Get

            Return (Me.msData.CompanyZip)

        End Get
        Set(ByVal Value As String)

            If Me.msData.CompanyZip <> Value Then

                Me.msData.CompanyZip = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property CompanyWorkPhone As String
        Get

            Return (Me.msData.CompanyWorkPhone)

        End Get
        Set(ByVal Value As String)

            If Me.msData.CompanyWorkPhone <> Value Then

                Me.msData.CompanyWorkPhone = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Kept as text, separate from CompanyWorkPhone, so an extension such as "007" keeps its
    ''' leading zeros.
    ''' </summary>
    Public Property CompanyExtension As String
        Get

            Return (Me.msData.CompanyExtension)

        End Get
        Set(ByVal Value As String)

            If Me.msData.CompanyExtension <> Value Then

                Me.msData.CompanyExtension = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property CompanyEmail As String
        Get

            Return (Me.msData.CompanyEmail)

        End Get
        Set(ByVal Value As String)

            If Me.msData.CompanyEmail <> Value Then

                Me.msData.CompanyEmail = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Date is a value type with no Nothing state, so an unassigned date field reads as 1/1/0001
    ''' 12:00 AM rather than as empty.
    ''' </summary>
    Public Property HireDate As Date
        Get

            Return (Me.msData.HireDate)

        End Get
        Set(ByVal Value As Date)

            If Me.msData.HireDate <> Value Then

                Me.msData.HireDate = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property EnableBiometrics As Boolean
        Get

            Return (Me.msData.EnableBiometrics)

        End Get
        Set(ByVal Value As Boolean)

            If Me.msData.EnableBiometrics <> Value Then

                Me.msData.EnableBiometrics = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Held as a String even though it identifies a group, so comparison is textual: "01" and "1"
    ''' are different values to this setter.
    ''' </summary>
    Public Property AccessGroupID As String
        Get

            Return (Me.msData.AccessGroupID)

        End Get
        Set(ByVal Value As String)

            If Me.msData.AccessGroupID <> Value Then

                Me.msData.AccessGroupID = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' The description fields from here on are stored as separate text beside any identifiers.
    ''' Changing AccessGroupID does not refresh this description, and the reverse is also true.
    ''' </summary>
    Public Property AccessGroupDescription As String
        Get

            Return (Me.msData.AccessGroupDescription)

        End Get
        Set(ByVal Value As String)

            If Me.msData.AccessGroupDescription <> Value Then

                Me.msData.AccessGroupDescription = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property CostCenterDescription As String
        Get

            Return (Me.msData.CostCenterDescription)

        End Get
        Set(ByVal Value As String)

            If Me.msData.CostCenterDescription <> Value Then

                Me.msData.CostCenterDescription = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Long gives a 64-bit range, so card numbers above Integer's limit of 2,147,483,647 fit
    ''' without overflow.
    ''' </summary>
    Public Property Cardnumber As Long
        Get

            Return (Me.msData.Cardnumber)

        End Get
        Set(ByVal Value As Long)

            If Me.msData.Cardnumber <> Value Then

                Me.msData.Cardnumber = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Byte limits the code to 0 through 255. A larger number cannot be stored, because its
    ''' conversion to Byte fails before this setter runs.
    ''' </summary>
    Public Property IssueCode As Byte
        Get

            Return (Me.msData.IssueCode)

        End Get
        Set(ByVal Value As Byte)

            If Me.msData.IssueCode <> Value Then

                Me.msData.IssueCode = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property CardStatusDescription As String
        Get

            Return (Me.msData.CardStatusDescription)

        End Get
        Set(ByVal Value As String)

            If Me.msData.CardStatusDescription <> Value Then

                Me.msData.CardStatusDescription = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Stored separately from CardStatusDescription, and this class does not keep the two
    ''' consistent with each other.
    ''' </summary>
    Public Property CardStatusActive As Boolean
        Get

            Return (Me.msData.CardStatusActive)

        End Get
        Set(ByVal Value As Boolean)

            If Me.msData.CardStatusActive <> Value Then

                Me.msData.CardStatusActive = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property DepartmentDescription As String
        Get

            Return (Me.msData.DepartmentDescription)

        End Get
        Set(ByVal Value As String)

            If Me.msData.DepartmentDescription <> Value Then

                Me.msData.DepartmentDescription = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property StateDescription As String
        Get

            Return (Me.msData.StateDescription)

        End Get
        Set(ByVal Value As String)

            If Me.msData.StateDescription <> Value Then

                Me.msData.StateDescription = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property ExpirationReasonDescription As String
        Get

            Return (Me.msData.ExpirationReasonDescription)

        End Get
        Set(ByVal Value As String)

            If Me.msData.ExpirationReasonDescription <> Value Then

                Me.msData.ExpirationReasonDescription = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property LocationDescription As String
        Get

            Return (Me.msData.LocationDescription)

        End Get
        Set(ByVal Value As String)

            If Me.msData.LocationDescription <> Value Then

                Me.msData.LocationDescription = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property CardholderID As String
        Get

            Return (Me.msData.CardholderID)

        End Get
        Set(ByVal Value As String)

            If Me.msData.CardholderID <> Value Then

                Me.msData.CardholderID = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property ReaderID As String
        Get

            Return (Me.msData.ReaderID)

        End Get
        Set(ByVal Value As String)

            If Me.msData.ReaderID <> Value Then

                Me.msData.ReaderID = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' The three timestamp properties are stored side by side exactly as assigned. None is derived
    ''' from another, so each must be set on its own.
    ''' </summary>
    Public Property TimeStamp_Server As Date
        Get

            Return (Me.msData.TimeStamp_Server)

        End Get
        Set(ByVal Value As Date)

            If Me.msData.TimeStamp_Server <> Value Then

                Me.msData.TimeStamp_Server = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property TimeStamp_SPM As Date
        Get

            Return (Me.msData.TimeStamp_SPM)

        End Get
        Set(ByVal Value As Date)

            If Me.msData.TimeStamp_SPM <> Value Then

                Me.msData.TimeStamp_SPM = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' DateTime equality compares ticks and ignores Kind. A UTC value and a local value with the
    ''' same ticks therefore count as equal and do not mark the object dirty.
    ''' </summary>
    Public Property TimeStamp_GMT As Date
        Get

            Return (Me.msData.TimeStamp_GMT)

        End Get
        Set(ByVal Value As Date)

            If Me.msData.TimeStamp_GMT <> Value Then

                Me.msData.TimeStamp_GMT = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Changes only when assigned directly. No other setter touches it, so editing any other field
    ''' leaves LastModified at its previous value.
    ''' </summary>
    Public Property LastModified As Date
        Get

            Return (Me.msData.LastModified)

        End Get
        Set(ByVal Value As Date)

            If Me.msData.LastModified <> Value Then

                Me.msData.LastModified = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Unlike the fields above, a change here raises two flags. Any new custom field should set
    ''' both mbDirty and mbAudit so it behaves like Custom1 through Custom18.
    ''' </summary>
    Public Property Custom1 As String
        Get
            Return msData.Custom1
        End Get
        Set(ByVal Value As String)
            ' These setters omit the Me. qualifier but read and write the same msData and flags as
            ' the qualified setters above.
            If msData.Custom1 <> Value Then
                msData.Custom1 = Value
                mbDirty = True
                ' Like mbDirty, mbAudit is only ever set to True in this class and is never
                ' lowered here.
                mbAudit = True
            End If
        End Set
    End Property

    Public Property Custom2 As String
        Get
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

    Public Property Custom3 As String
        Get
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

    Public Property Custom4 As String
        Get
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

    Public Property Custom5 As String
        Get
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

    Public Property Custom6 As String
        Get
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

    Public Property Custom7 As String
        Get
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

    Public Property Custom8 As String
        Get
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

    Public Property Custom9 As String
        Get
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

    Public Property Custom10 As String
        Get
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

    ''' <summary>
    ''' There are eighteen custom text properties but only ten custom names in enumCardholderType.
    ''' The two numbering schemes are independent, so Custom11 has no matching cardholder type code.
    ''' </summary>
    Public Property Custom11 As String
        Get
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

    Public Property Custom12 As String
        Get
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

    Public Property Custom13 As String
        Get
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

    Public Property Custom14 As String
        Get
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

    Public Property Custom15 As String
        Get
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

    Public Property Custom16 As String
        Get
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

    Public Property Custom17 As String
        Get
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

    Public Property Custom18 As String
        Get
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
    ''' Any Integer cast to enumCardholderType is accepted, including an unnamed code such as 20,
    ''' because the setter only compares values and does not check them against the enumeration.
    ''' </summary>
    Public Property CardholderType As enumCardholderType
        Get
            Return msData.CardholderType
        End Get
        Set(Value As enumCardholderType)
            If msData.CardholderType <> Value Then
                ' The audit flag is raised before the write. Nothing between the two steps can
                ' fail, so after any change both flags end up set, whatever their order.
                mbAudit = True
                msData.CardholderType = Value
                mbDirty = True
            End If
        End Set
    End Property

    Public Property AccessMode As enumAccessMode
        Get
            Return msData.AccessMode
        End Get
        Set(Value As enumAccessMode)
            ' Like CardholderType, a change of mode is both audited and marked dirty, and any cast
            ' integer is accepted.
            If msData.AccessMode <> Value Then
                mbAudit = True
                msData.AccessMode = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Empty parentheses after a property name are the same as having no parameter list in VB. A
    ''' change here marks the object dirty but does not raise mbAudit.
    ''' </summary>
    Public Property Imprint() As String
        Get
            Return msData.Imprint
        End Get
        Set(ByVal Value As String)
            If msData.Imprint <> Value Then
                msData.Imprint = Value
                mbDirty = True
            End If
        End Set
    End Property
    Public Property Note() As String
        Get
            Return Me.msData.Note
        End Get
        Set(ByVal Value As String)
            If Me.msData.Note <> Value Then
                Me.msData.Note = Value
                Me.mbDirty = True
            End If
        End Set
    End Property


    ''' <summary>
    ''' Only marks the object dirty; an edit here is not flagged for audit, unlike CardholderType or
    ''' AccessMode.
    ''' </summary>
    Public Property AccountID() As String
        Get
            Return msData.AccountID

        End Get
        Set(ByVal Value As String)
            If msData.AccountID <> Value Then
                msData.AccountID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' There are eight independent Integer levels, UserLevel10 through UserLevel17. Nothing here
    ''' limits their range or ties one to another.
    ''' </summary>
    Public Property UserLevel10 As Integer
        Get

            Return (Me.msData.UserLevel10)

        End Get
        Set(ByVal Value As Integer)

            If Me.msData.UserLevel10 <> Value Then

                Me.msData.UserLevel10 = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property UserLevel11 As Integer
        Get

            Return (Me.msData.UserLevel11)

        End Get
        Set(ByVal Value As Integer)

            If Me.msData.UserLevel11 <> Value Then

                Me.msData.UserLevel11 = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property UserLevel12 As Integer
        Get

            Return (Me.msData.UserLevel12)

        End Get
        Set(ByVal Value As Integer)

            If Me.msData.UserLevel12 <> Value Then

                Me.msData.UserLevel12 = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property UserLevel13 As Integer
        Get

            Return (Me.msData.UserLevel13)

        End Get
        Set(ByVal Value As Integer)

            If Me.msData.UserLevel13 <> Value Then

                Me.msData.UserLevel13 = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property UserLevel14 As Integer
        Get

            Return (Me.msData.UserLevel14)

        End Get
        Set(ByVal Value As Integer)

            If Me.msData.UserLevel14 <> Value Then

                Me.msData.UserLevel14 = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property UserLevel15 As Integer
        Get

            Return (Me.msData.UserLevel15)

        End Get
        Set(ByVal Value As Integer)

            If Me.msData.UserLevel15 <> Value Then

                Me.msData.UserLevel15 = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property UserLevel16 As Integer
        Get

            Return (Me.msData.UserLevel16)

        End Get
        Set(ByVal Value As Integer)

            If Me.msData.UserLevel16 <> Value Then

                Me.msData.UserLevel16 = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property UserLevel17 As Integer
        Get

            Return (Me.msData.UserLevel17)

        End Get
        Set(ByVal Value As Integer)

            If Me.msData.UserLevel17 <> Value Then

                Me.msData.UserLevel17 = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    ''' <summary>
    ''' Long, like Cardnumber. The two are stored separately, and no combined credential value is
    ''' built from them here.
    ''' </summary>
    Public Property FacilityCode As Long
        Get

            Return (Me.msData.FacilityCode)

        End Get
        Set(ByVal Value As Long)

            If Me.msData.FacilityCode <> Value Then

                Me.msData.FacilityCode = Value
                Me.mbDirty = True

            End If

        End Set
    End Property

    Public Property CompanyName() As String
        Get
            Return Me.msData.CompanyName
        End Get
        Set(ByVal Value As String)
            If Me.msData.CompanyName <> Value Then
                Me.msData.CompanyName = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The five members from here down, four text and one Boolean, are stored exactly as given. The
    ''' phone number and codes are text, so punctuation and leading zeros are preserved.
    ''' </summary>
    Public Property EntraGuardDialSchedule() As String
        Get
            Return Me.msData.EntraGuardDialSchedule
        End Get
        Set(ByVal Value As String)
            If Me.msData.EntraGuardDialSchedule <> Value Then
                Me.msData.EntraGuardDialSchedule = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property EntraGuardDirectoryCode() As String
        Get
            Return Me.msData.EntraGuardDirectoryCode
        End Get
        Set(ByVal Value As String)
            If Me.msData.EntraGuardDirectoryCode <> Value Then
                Me.msData.EntraGuardDirectoryCode = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property EntraGuardID() As String
        Get
            Return Me.msData.EntraGuardID
        End Get
        Set(ByVal Value As String)
            If Me.msData.EntraGuardID <> Value Then
                Me.msData.EntraGuardID = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property EntraGuardPhoneNumber() As String
        Get
            Return Me.msData.EntraGuardPhoneNumber
        End Get
        Set(ByVal Value As String)
            If Me.msData.EntraGuardPhoneNumber <> Value Then
                Me.msData.EntraGuardPhoneNumber = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

    Public Property EntraGuardNameDisplay() As Boolean
        Get
            Return Me.msData.EntraGuardNameDisplay
        End Get
        Set(ByVal Value As Boolean)
            If Me.msData.EntraGuardNameDisplay <> Value Then
                Me.msData.EntraGuardNameDisplay = Value
                Me.mbDirty = True
            End If
        End Set
    End Property

#End Region

#Region "Overridden Methods"

    ''' <summary>
    ''' Calling this changes no field and no flag, so it is harmless to call at any point in the
    ''' object's life.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()

        ' Not applicable.

    End Sub

    ''' <summary>
    ''' Returns an empty string rather than building text from the fields, so none of the values
    ''' above ever appears in its result.
    ''' </summary>
    Public Overrides Function ParamString() As String

        Return ""

    End Function

    ''' <summary>
    ''' Also empty regardless of CardholderID or any other property, so every instance returns the
    ''' same result here.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String

        Return ""

    End Function

#End Region

End Class
