' Keeps a flat set of fields in the single msData record and exposes each one through a property:
' descriptive strings, a card number, an imprint, a reader ID, start and end times, seven weekday
' flags and a schedule mode. Each setter compares the incoming value with the stored one and sets
' the inherited mbDirty flag only when the value really changes, so re-assigning the current value
' leaves the object clean. The type generates no key and builds no parameter list, so the
' inherited key and parameter methods get empty results from it.
Imports System

''' <summary>
''' Serializable lets the runtime serializer write the object together with its msData field, so the
''' record type must itself be serializable for that to succeed.
''' </summary>
<Serializable()>
Public Class cReportReaderAccess
    Inherits ObjectBase

    ''' <summary>
    ''' Every property reads and writes this one record, so replacing msData replaces the whole
    ''' state at once.
    ''' </summary>
    Private msData As sReportReaderAccess

#Region " Class Support Code "

    ''' <summary>
    ''' Starts from a freshly created record and sets mClassName to the type name without its
    ''' leading c.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        msData = New sReportReaderAccess
        mClassName = "ReportReaderAccess"
    End Sub

    ''' <summary>
    ''' Adopts a record built elsewhere by assigning it directly rather than through the setters, so
    ''' a newly constructed object starts with mbDirty untouched.
    ''' </summary>
    Public Sub New(ByVal sData As sReportReaderAccess)
        MyBase.New()
        msData = sData
        mClassName = "ReportReaderAccess"
    End Sub

    Public Sub New(ByVal reader As System.Data.IDataReader)
        MyBase.New()
    End Sub

#End Region

#Region "Public Properties"
    Public Property GatewayDescription() As String
        Get
            Return msData.GatewayDescription
        End Get

        Set(Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so assigning "" to
            ' a field that holds Nothing, or the reverse, does not set mbDirty and the stored
            ' value stays as it was.
            If msData.GatewayDescription <> Value Then
                msData.GatewayDescription = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property SPMDescription() As String
        Get
            Return msData.SPMDescription
        End Get

        Set(Value As String)
            If msData.SPMDescription <> Value Then
                msData.SPMDescription = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property PanelDescription() As String
        Get
            Return msData.PanelDescription
        End Get

        Set(Value As String)
            If msData.PanelDescription <> Value Then
                msData.PanelDescription = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property AccessGroupDescription() As String
        Get
            Return msData.AccessGroupDescription
        End Get

        Set(Value As String)
            If msData.AccessGroupDescription <> Value Then
                msData.AccessGroupDescription = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property AccessLevelDescription() As String
        Get
            Return msData.AccessLevelDescription
        End Get

        Set(Value As String)
            If msData.AccessLevelDescription <> Value Then
                msData.AccessLevelDescription = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property ReaderDescription() As String
        Get
            Return msData.ReaderDescription
        End Get

        Set(Value As String)
            If msData.ReaderDescription <> Value Then
                msData.ReaderDescription = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property First_Name() As String
        Get
            Return msData.First_Name
        End Get

        Set(Value As String)
            If msData.First_Name <> Value Then
                msData.First_Name = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Middle_Name() As String
        Get
            Return msData.Middle_Name
        End Get

        Set(Value As String)
            If msData.Middle_Name <> Value Then
                msData.Middle_Name = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Last_Name() As String
        Get
            Return msData.Last_Name
        End Get

        Set(Value As String)
            If msData.Last_Name <> Value Then
                msData.Last_Name = Value
                mbDirty = True
            End If
        End Set

    End Property


    ''' <summary>
    ''' Long is 64-bit in VB, so card numbers beyond the Integer limit of about 2.1 billion fit
    ''' without overflow. The property is spelled CardNumber and the field Cardnumber, which VB
    ''' treats as the same name.
    ''' </summary>
    Public Property CardNumber() As Long
        Get
            Return msData.Cardnumber
        End Get

        Set(Value As Long)
            If msData.Cardnumber <> Value Then
                msData.Cardnumber = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Imprint() As String
        Get
            Return msData.Imprint
        End Get

        Set(Value As String)
            If msData.Imprint <> Value Then
                msData.Imprint = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property ScheduleDescription() As String
        Get
            Return msData.ScheduleDescription
        End Get

        Set(Value As String)
            If msData.ScheduleDescription <> Value Then
                msData.ScheduleDescription = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property ReaderID() As String
        Get
            Return msData.ReaderID
        End Get

        Set(Value As String)
            If msData.ReaderID <> Value Then
                msData.ReaderID = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property CardStatusDescription() As String
        Get
            Return msData.CardStatusDescription
        End Get

        Set(Value As String)
            If msData.CardStatusDescription <> Value Then
                msData.CardStatusDescription = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' Start and end are plain integers with no range check, so the setters accept an end value
    ''' that is lower than the start.
    ''' </summary>
    Public Property Time_Start() As Integer
        Get
            Return msData.Time_Start
        End Get

        Set(Value As Integer)
            If msData.Time_Start <> Value Then
                msData.Time_Start = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Time_End() As Integer
        Get
            Return msData.Time_End
        End Get

        Set(Value As Integer)
            If msData.Time_End <> Value Then
                msData.Time_End = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' The seven weekday flags are independent, and each setter sets mbDirty on its own. Setting
    ''' Sunday to True and then back to False leaves mbDirty True, because nothing in this class
    ''' clears it.
    ''' </summary>
    Public Property Mask_Sunday() As Boolean
        Get
            Return msData.Mask_Sunday
        End Get

        Set(Value As Boolean)
            If msData.Mask_Sunday <> Value Then
                msData.Mask_Sunday = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Mask_Monday() As Boolean
        Get
            Return msData.Mask_Monday
        End Get

        Set(Value As Boolean)
            If msData.Mask_Monday <> Value Then
                msData.Mask_Monday = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Mask_Tuesday() As Boolean
        Get
            Return msData.Mask_Tuesday
        End Get

        Set(Value As Boolean)
            If msData.Mask_Tuesday <> Value Then
                msData.Mask_Tuesday = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Mask_Wednesday() As Boolean
        Get
            Return msData.Mask_Wednesday
        End Get

        Set(Value As Boolean)
            If msData.Mask_Wednesday <> Value Then
                msData.Mask_Wednesday = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Mask_Thursday() As Boolean
        Get
            Return msData.Mask_Thursday
        End Get

        Set(Value As Boolean)
            If msData.Mask_Thursday <> Value Then
                msData.Mask_Thursday = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Mask_Friday() As Boolean
        Get
            Return msData.Mask_Friday
        End Get

        Set(Value As Boolean)
            If msData.Mask_Friday <> Value Then
                msData.Mask_Friday = Value
                mbDirty = True
            End If
        End Set

    End Property

    Public Property Mask_Saturday() As Boolean
        Get
            Return msData.Mask_Saturday
        End Get

        Set(Value As Boolean)
            If msData.Mask_Saturday <> Value Then
                msData.Mask_Saturday = Value
                mbDirty = True
            End If
        End Set

    End Property

    ''' <summary>
    ''' Stored as a raw integer with no check against a fixed set of values.
    ''' </summary>
    Public Property ScheduleMode() As Integer
        Get
            Return msData.ScheduleMode
        End Get

        Set(Value As Integer)
            If msData.ScheduleMode <> Value Then
                msData.ScheduleMode = Value
                mbDirty = True
            End If
        End Set

    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' The record has no key field of its own, so generating a key does nothing here.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()

    End Sub

    ''' <summary>
    ''' Returns an empty string instead of passing msData's values to CleanDataString, as the
    ''' key-bearing types do.
    ''' </summary>
    Public Overrides Function ParamString() As String
        Return ""
    End Function

    ''' <summary>
    ''' Always empty, to match the absence of a key field.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String
        Return ""
    End Function

#End Region

End Class
