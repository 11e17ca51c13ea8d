''' <summary>
''' Holds one master holiday record and exposes its fields to the property grid. Setters write to
''' the private record only on change; every one except MasterHolidayID sets both mbDirty and
''' mbAudit. Every field except MasterHolidayID, Description and USN also sets mbDownload.
''' GetByKeyWithChildren loads the object from the database through DAC, ParamString packs all
''' eleven fields for CleanDataString, and NewPrimaryKey and PrimaryKeyString manage the GUID key.
''' DynamicDisabler here only applies mbAdvanced to advanced properties and translates nothing.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter)), ZenreRix.ApplicationDeveloper("John Sample", "Sample Software Co")> Public Class cMasterHoliday
    Inherits ObjectBase
    Private msData As sMasterHoliday = Nothing
	Public Sub New()
		mClassName = "MasterHoliday"
	End Sub
	Friend Sub New(ByVal sData As sMasterHoliday)
		msData = sData
		mClassName = "MasterHoliday"
	End Sub
	Public Sub New(ByVal reader As IDataReader)
	End Sub
	
#Region "Properties"
    ''' <summary>
    ''' Read-only in the grid. A change here sets mbDirty only, not mbAudit or mbDownload.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> Public Property MasterHolidayID() As String
        Get
            Return msData.MasterHolidayID
        End Get
        Set(ByVal Value As String)
            If msData.MasterHolidayID <> Value Then
                msData.MasterHolidayID = Value
                mbDirty = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Enabled")> _
    Public Property Enabled() As Boolean
        Get
            Return msData.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' This setter also raises mbDownload; the same flag is set by every schedule-related
            ' setter below, unlike Description and USN.
            If msData.Enabled <> Value Then
                msData.Enabled = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' DefaultValue(False) tells the grid that False is the default value, which lets it offer a
    ''' reset and single out True.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(ZenreRix.ALBEDEXBoolAttribute)), _
    System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Special Event"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("If set to Yes, then this holiday is marked as a special event.  Special events do not deactivate other schedules, they only activate intervals that match this holiday entry.")> _
    Public Property IsSpecialEvent() As Boolean
        Get
            Return msData.IsSpecialEvent
        End Get
        Set(ByVal Value As Boolean)
            If msData.IsSpecialEvent <> Value Then
                msData.IsSpecialEvent = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Description")> _
    Public Property Description() As String
        Get
            Return msData.Description
        End Get
        Set(ByVal Value As String)
            ' Description changes are audited but, unlike the schedule fields, do not set
            ' mbDownload.
            If msData.Description <> Value Then
                msData.Description = Value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Start Date")> _
    Public Property StartDate() As Date
        Get
            Return msData.StartDate
        End Get
        Set(ByVal Value As Date)
            If msData.StartDate <> Value Then
                msData.StartDate = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Extension")> _
    Public Property Extension() As Integer
        Get
            Return msData.Extension
        End Get
        Set(ByVal Value As Integer)
            If msData.Extension <> Value Then
                msData.Extension = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid by Browsable(False), yet changes still set mbDirty, mbAudit and
    ''' mbDownload, and ParamString still sends the value.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
        Public Property Repeats() As Boolean
        Get
            Return msData.Repeats
        End Get
        Set(ByVal Value As Boolean)
            If msData.Repeats <> Value Then
                msData.Repeats = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property RepeatCycle() As Integer
        Get
            Return msData.RepeatCycle
        End Get
        Set(ByVal Value As Integer)
            If msData.RepeatCycle <> Value Then
                msData.RepeatCycle = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.Category("General"), _
    System.ComponentModel.DisplayName("Holiday Type")> _
    Public Property MaskType() As Integer
        Get
            Return msData.MaskType
        End Get
        Set(ByVal Value As Integer)
            If msData.MaskType <> Value Then
                msData.MaskType = Value
                mbDownload = True
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True)> _
    Public Property HolidayNumber() As Integer
        Get
            Return msData.HolidayNumber
        End Get
        Set(ByVal Value As Integer)
            If msData.HolidayNumber <> Value Then
                msData.HolidayNumber = Value
                mbDirty = True
                mbAudit = True
                mbDownload = True
            End If
        End Set
    End Property

	''' <summary>
	''' USN is the only property in this class tagged with AdvancedProperty and the DynamicDisabler
	''' provider, so it is the only one mbAdvanced can hide.
	''' </summary>
	<System.ComponentModel.Category("Audit"), System.ComponentModel.ReadOnly(True), ZenreRix.AdvancedProperty(True), System.ComponentModel.Description("Represents the sequential increment each time this object is saved."), ZenreRix.PropertyAttributesProvider("DynamicDisabler"), System.ComponentModel.DisplayName("Universal Serial Number")> Public Property USN() As Long
		Get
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
#End Region
	Public Overrides Sub NewPrimaryKey()
		MasterHolidayID = System.Guid.NewGuid.ToString()
	End Sub
	Overrides Function ParamString() As String
        ' Eleven slots, indexes 0 to 10, in the order ID, enabled, description, start date,
        ' extension, repeats, cycle, mask type, holiday number, special-event flag, USN.
        Dim avIn(10) As Object
        avIn(0) = msData.MasterHolidayID
        avIn(1) = msData.Enabled
        avIn(2) = msData.Description
        avIn(3) = msData.StartDate
        avIn(4) = msData.Extension
        avIn(5) = msData.Repeats
        avIn(6) = msData.RepeatCycle
        avIn(7) = msData.MaskType
        avIn(8) = msData.HolidayNumber
        avIn(9) = msData.IsSpecialEvent
        avIn(10) = msData.USN
        Return CleanDataString(avIn)
    End Function
    Overrides Function PrimaryKeyString() As String
        If MasterHolidayID Is Nothing Then
            Return ""
        Else
            Return MasterHolidayID.ToString
        End If
    End Function

    ''' <summary>
    ''' Doubles single quotes in the key before embedding it, reads only the first row into this
    ''' object, and returns False on an execReader failure or any exception, True otherwise.
    ''' </summary>
    Function GetByKeyWithChildren(ByVal sID As String) As Boolean
		Try
			Dim DAC As New DAC
            If DAC.execReader("exec usp_MasterHoliday_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'", "", "", "", "", "") = True Then
                DAC.LoadSchema()
                DAC.mdataReader.Read()
                DAC.LoadObject(Me)
			Else
				Return False
			End If
			DAC = Nothing
                    Catch ex As System.Exception
                        Return False
		End Try
        Return True
    End Function
    ''' <summary>Set by the host to show the advanced properties.</summary>
    Public mbAdvanced As Boolean = False

    ''' <summary>Grid callback: advanced properties show only in advanced mode.</summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)
        ' Properties not marked advanced keep whatever visibility they already have, and no labels
        ' are translated here.
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced
    End Sub

End Class
