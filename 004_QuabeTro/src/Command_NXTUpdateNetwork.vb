Imports System.ComponentModel

''' <summary>
''' Holds network update settings only and builds no command text. The enum numbers are meant to
''' match the NXT_Service values, so members must keep their explicit numbers.
''' </summary>
<Serializable()>
Public Class Command_NXTUpdateNetwork
    Inherits baseCommand

    ''' <summary>
    ''' Update Network Architecture enumerators.  These should reflect 
    ''' the enumerators in the NXT_Service.  (Taken from section (1.3.14.6)
    ''' </summary>

    Private mReason As Int32
    Private mComponent As Int32
    Private mUpdateComponent As Int32
    Private mUpdateReason As Int32
    Private mIncludeChildren As Boolean

    Public Enum enumUpdateReason
        <Description("Requested")> Requested = 0           ' Means requested by the user via a dropdown menu or the properties page.
        <Description("Offline Edit")> OfflineEdit = 1      ' Set after detection of an offline edit.
        <Description("Scheduled")> Scheduled = 2           ' Set by the Clock Timer every hour, if selected as a configurable option
        <Description("Required")> Required = 3             ' Reserved for future use or other agent requiring an update list.
        <Description("Mandatory")> Mandatory = 4           ' The network requires a full update before it can come online otherwise it will not work as required.
    End Enum
    ''' <summary>
    ''' Flags enum, so components combine with Or. For example, Cardholders Or Holidays = 20. All =
    ''' 255 sets every bit, including MemoryResetRequired (128), which its own comment says is not
    ''' to be used.
    ''' </summary>
    <Flags>
    Public Enum enumUpdateComponent
        <Description("Hardware Change")> HardwareChange = 1         ' Changes to panel and reader definitions and adding or removing panels or readers.
        <Description("Access Rights")> AccessRights = 2             ' Set when changing door group access rights, Controlled Areas or APBs.
        <Description("Cardholders")> Cardholders = 4                ' When adding or removing cardholders or their details.
        <Description("Time Schedules")> TimeSchedules = 8           ' When any change in Time Schedule occurs
        <Description("Holidays")> Holidays = 16                     ' When any change in Holidays or their associations.
        <Description("Local Linkage")> LocalLinkage = 32            ' When a linkage is changed or made local to a panel.
        <Description("Card Formats")> CardFormats = 64              ' Change in the card format definitions.
        <Description("A Memory Reset of the Controller is Required.")> MemoryResetRequired = 128
        ' Forces the receiving controller to reset its internal script machine, delete all
        ' current linkages and database data. Reserved for future use – NOT TO BE USED AT THIS TIME
        <Description("All")> All = 255                              ' All components to download.
    End Enum
    Public Property UpdateReason As enumUpdateReason
        Get
            ' The field is Int32 and is returned as the enum through implicit conversion, which
            ' needs Option Strict Off.
            Return mUpdateReason
        End Get
        Set(value As enumUpdateReason)
            ' The comparison only skips assigning the same value again. Nothing else happens on a
            ' change.
            If mUpdateReason <> value Then
                mUpdateReason = value
            End If
        End Set
    End Property
    Public Property UpdateComponent As enumUpdateComponent
        Get
            Return mUpdateComponent
        End Get
        Set(value As enumUpdateComponent)
            If mUpdateComponent <> value Then
                mUpdateComponent = value
            End If
        End Set
    End Property

    Public Property IncludeChildren As Boolean
        Get
            Return mIncludeChildren
        End Get
        Set(value As Boolean)
            If mIncludeChildren <> value Then
                mIncludeChildren = value
            End If
        End Set
    End Property

End Class
