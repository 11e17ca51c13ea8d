''' <summary>
''' Represents one daylight-saving rule tied to an SPMID: a start moment and an end moment, each
''' stored as a Date plus separate hour, minute and second integers in msData. The two ID setters
''' only set mbDirty. Every start and end setter sets both mbDirty and mbAudit, and none of them
''' sets mbDownload. GetByKeyWithChildren loads the record through DAC, and ParamString,
''' PrimaryKeyString and NewPrimaryKey are the ObjectBase overrides for keys and values.
''' </summary>
<Serializable()> _
Public Class cDaylight
    Inherits ObjectBase

#Region " Class Member Declarations "
    Private msData As sDaylight

#End Region

#Region " Constructors "

    Public Sub New()
        MyBase.New()
        msData = New sDaylight
        mClassName = "Daylight"
    End Sub 'New

    Public Sub New(ByVal sData As sDaylight)
        MyBase.New()
        msData = sData
        mClassName = "Daylight"
    End Sub 'New

    Public Sub New(ByVal reader As IDataReader)
        MyBase.New()
    End Sub 'New

#End Region

#Region " Class Property Declarations "
    ''' <summary>
    ''' ReadOnly(True) only affects the property grid. Changing the key sets mbDirty without
    ''' auditing it.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    Public Property DaylightID() As String
        Get
            DaylightID = msData.DaylightID
        End Get
        Set(ByVal Value As String)
            If msData.DaylightID <> Value Then
                msData.DaylightID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' SPMID ties this rule to its parent record. Like the key, it is not audited when it changes.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    Public Property SPMID() As String
        Get
            SPMID = msData.SPMID
        End Get
        Set(ByVal Value As String)
            If msData.SPMID <> Value Then
                msData.SPMID = Value
                mbDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' The time of day is held in the separate Hour, Minute and Second properties, so a full start
    ''' moment needs all four values. The date value itself is stored exactly as given.
    ''' </summary>
    <System.ComponentModel.CategoryAttribute("Begin Daylight Savings"), _
    System.ComponentModel.DisplayName("Start Date")> _
    Public Property StartDate() As Date
        Get
            StartDate = msData.StartDate
        End Get
        Set(ByVal Value As Date)
            ' Date comparison is by value, so setting the same date again raises no flags.
            If msData.StartDate <> Value Then
                msData.StartDate = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Begin Daylight Savings"), _
    System.ComponentModel.DisplayName("Start Hour")> _
    Public Property StartHour() As Integer
        Get
            StartHour = msData.StartHour
        End Get
        Set(ByVal Value As Integer)
            ' Any Integer is stored as given; this setter does not check the range. An actual
            ' change sets mbDirty and mbAudit.
            If msData.StartHour <> Value Then
                msData.StartHour = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Begin Daylight Savings"), _
    System.ComponentModel.DisplayName("Start Minute")> _
    Public Property StartMinute() As Integer
        Get
            StartMinute = msData.StartMinute
        End Get
        Set(ByVal Value As Integer)
            If msData.StartMinute <> Value Then
                msData.StartMinute = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Begin Daylight Savings"), _
    System.ComponentModel.DisplayName("Start Second")> _
    Public Property StartSecond() As Integer
        Get
            StartSecond = msData.StartSecond
        End Get
        Set(ByVal Value As Integer)
            If msData.StartSecond <> Value Then
                msData.StartSecond = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("End Daylight Savings"), _
    System.ComponentModel.DisplayName("End Date")> _
    Public Property EndDate() As Date
        Get
            EndDate = msData.EndDate
        End Get
        Set(ByVal Value As Date)
            ' End fields follow the same rules as the start fields; nothing here compares the end
            ' with the start.
            If msData.EndDate <> Value Then
                msData.EndDate = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("End Daylight Savings"), _
    System.ComponentModel.DisplayName("End Hour")> _
    Public Property EndHour() As Integer
        Get
            EndHour = msData.EndHour
        End Get
        Set(ByVal Value As Integer)
            If msData.EndHour <> Value Then
                msData.EndHour = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("End Daylight Savings"), _
    System.ComponentModel.DisplayName("End Minute")> _
    Public Property EndMinute() As Integer
        Get
            EndMinute = msData.EndMinute
        End Get
        Set(ByVal Value As Integer)
            If msData.EndMinute <> Value Then
                msData.EndMinute = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("End Daylight Savings"), _
    System.ComponentModel.DisplayName("End Second")> _
    Public Property EndSecond() As Integer
        Get
            EndSecond = msData.EndSecond
        End Get
        Set(ByVal Value As Integer)
            If msData.EndSecond <> Value Then
                msData.EndSecond = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region

#Region " Class Method Declarations "
    ''' <summary>
    ''' Only this object's fields are loaded. Unlike some other record types, no child collection is
    ''' filled, even though the procedure name mentions children.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean
        Try
            Dim dac As New DAC
            With dac
                ' Nothing becomes "" and quotes are doubled, so s'1 is sent as 's''1'. A False
                ' from execReader, or any exception, makes the method return False.
                If .execReader("exec usp_Daylight_GetByKey_WithChildren '" & If(sID, "").Replace("'", "''") & "'", "", "", "", "", "") Then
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
        ' The ten values go in the order ID, SPMID, then the start date and its hour, minute and
        ' second, then the end date and its hour, minute and second; a change to this order
        ' changes the produced string.
        ParamString = CleanDataString(msData.DaylightID, msData.SPMID, msData.StartDate, msData.StartHour, msData.StartMinute, msData.StartSecond, msData.EndDate, msData.EndHour, msData.EndMinute, msData.EndSecond)
    End Function

    Public Overrides Function PrimaryKeyString() As String
        ' Nothing maps to "", so callers always get a string back.
        If Me.DaylightID Is Nothing Then Return "" Else Return Me.DaylightID.ToString
    End Function

    Public Overrides Sub NewPrimaryKey()
        ' The key is assigned through the setter, so the new GUID string sets mbDirty but not
        ' mbAudit.
        Me.DaylightID = Guid.NewGuid.ToString
    End Sub

#End Region

End Class 'cDaylight
