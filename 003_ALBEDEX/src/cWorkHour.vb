''' <summary>
''' One day's work-hour record for a card holder is held in a separate sWorkHour data object and
''' exposed through properties with change tracking. Each setter writes only when the new value
''' differs from the stored one, and then sets mbDirty. The name and card-number setters also set
''' mbAudit. The ObjectBase overrides generate a GUID key, build a parameter string from the stored
''' values, and return the key as a string. sReportReaderAccess is a separate plain holder of report
''' fields with no behaviour.
''' </summary>
<Serializable()> _
 Public Class cWorkHour : Inherits ObjectBase

    ''' <summary>
    ''' All properties read and write through this object, and ParamString reads it directly.
    ''' </summary>
    Private msData As sWorkHour

#Region " Constructors "
    Public Sub New()
      MyBase.New()
      Me.msData = New sWorkHour()
      ' 20061115 - Added to use className logic properly
      mClassName = "WorkHour"
    End Sub
    ''' <summary>
    ''' The given sData becomes the backing data without going through the setters, so no dirty or
    ''' audit flag is raised.
    ''' </summary>
    Public Sub New(ByVal sData As sWorkHour)
      MyBase.New()
      Me.msData = sData
      ' 20061115 - Added to use className logic properly
      mClassName = "WorkHour"
    End Sub
    Public Sub New(ByVal reader As IDataReader)
      MyBase.New()
    End Sub
#End Region

#Region " Public Methods "

#Region " Properties Methods "

		<System.ComponentModel.ReadOnly(True)> _
		Public Property WorkHourID() As String
			Get
				Return Me.msData.WorkHourID
			End Get
			Set(ByVal Value As String)
        ' VB string comparison treats Nothing and "" as equal. So changing WorkHourID from Nothing
        ' to "" is not seen as a change and leaves mbDirty as it was.
        Dim doSave As Boolean = (msData.WorkHourID <> Value)
				If doSave Then
					Me.msData.WorkHourID = Value
                    mbDirty = True

        End If
			End Set
		End Property
        
		<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("First Name")> _
		Public Property FirstName() As String
			Get
				Return Me.msData.FirstName
			End Get
			Set(ByVal Value As String)
        ' Only FirstName, MiddleName, LastName and Cardnumber also raise mbAudit. The ID, day,
        ' swipe and total properties raise only mbDirty.
        Dim doSave As Boolean = (msData.FirstName <> Value)
				If doSave Then
					Me.msData.FirstName = Value
					Me.mbDirty = True
					mbAudit = True
        End If
			End Set
		End Property
        
		<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Middle Name")> _
		Public Property MiddleName() As String
			Get
				Return Me.msData.MiddleName
			End Get
			Set(ByVal Value As String)
        Dim doSave As Boolean = (msData.MiddleName <> Value)
				If doSave Then
					Me.msData.MiddleName = Value
					Me.mbDirty = True
					mbAudit = True
        End If
			End Set
		End Property
        
		<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Last Name")> _
		Public Property LastName() As String
			Get
				Return Me.msData.LastName
			End Get
			Set(ByVal Value As String)
        Dim doSave As Boolean = (msData.LastName <> Value)
				If doSave Then
					Me.msData.LastName = Value
					Me.mbDirty = True
					mbAudit = True
        End If
			End Set
		End Property
        
		<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("Cardnumber")> _
		Public Property Cardnumber() As Int64
			Get
				Return Me.msData.Cardnumber
			End Get
			Set(ByVal Value As Int64)
        Dim doSave As Boolean = (msData.Cardnumber <> Value)
				If doSave Then
					Me.msData.Cardnumber = Value
					Me.mbDirty = True
					mbAudit = True
        End If
			End Set
		End Property
        
		<System.ComponentModel.Category("General"), System.ComponentModel.DisplayName("CardHolderID")> _
		Public Property CardHolderID() As String
			Get
				Return Me.msData.CardHolderID
			End Get
			Set(ByVal Value As String)
        Dim doSave As Boolean = (msData.CardHolderID <> Value)
				If doSave Then
					Me.msData.CardHolderID = Value
                    mbDirty = True

        End If
			End Set
		End Property
        
		''' <summary>
		''' The "Calculated" category is only a display grouping. These setters accept any value and
		''' mark the object dirty like the others.
		''' </summary>
		<System.ComponentModel.Category("Calculated"), System.ComponentModel.DisplayName("WorkHour Day")> _
		Public Property WorkHourDay() As Date
			Get
				Return Me.msData.WorkHourDay
			End Get
			Set(ByVal Value As Date)
        ' The comparison includes the time part, so 08:00 versus 09:00 on the same day still
        ' counts as a change.
        Dim doSave As Boolean = (msData.WorkHourDay <> Value)
				If doSave Then
					Me.msData.WorkHourDay = Value
                    mbDirty = True

        End If
			End Set
		End Property
        
		<System.ComponentModel.Category("Calculated"), System.ComponentModel.DisplayName("First Swipe In")> _
		Public Property FirstSwipeIn() As Date
			Get
				Return Me.msData.FirstSwipeIn
			End Get
			Set(ByVal Value As Date)
        Dim doSave As Boolean = (msData.FirstSwipeIn <> Value)
				If doSave Then
					Me.msData.FirstSwipeIn = Value
                    mbDirty = True

        End If
			End Set
		End Property
        
		<System.ComponentModel.Category("Calculated"), System.ComponentModel.DisplayName("Last Swipe Out")> _
		Public Property LastSwipeOut() As Date
			Get
				Return Me.msData.LastSwipeOut
			End Get
			Set(ByVal Value As Date)
        Dim doSave As Boolean = (msData.LastSwipeOut <> Value)
				If doSave Then
					Me.msData.LastSwipeOut = Value
                    mbDirty = True

        End If
			End Set
		End Property
        
		<System.ComponentModel.Category("Calculated"), System.ComponentModel.DisplayName("Work Hours")> _
		Public Property WorkHours() As Decimal
			Get
				Return Me.msData.WorkHours
			End Get
			Set(ByVal Value As Decimal)
        ' Decimal comparison is by value, so 7.5 and 7.50 are equal and do not mark the object
        ' dirty.
        Dim doSave As Boolean = (msData.WorkHours <> Value)
				If doSave Then
					Me.msData.WorkHours = Value
                    mbDirty = True

        End If
			End Set
		End Property
        
		<System.ComponentModel.Category("Calculated"), System.ComponentModel.DisplayName("Work Minute")> _
		Public Property WorkMinute() As Int32
			Get
				Return Me.msData.WorkMinute
			End Get
			Set(ByVal Value As Int32)
        Dim doSave As Boolean = (msData.WorkMinute <> Value)
				If doSave Then
					Me.msData.WorkMinute = Value
                    mbDirty = True

        End If
			End Set
		End Property
        

#End Region

#End Region

#Region " ObjectBase Overides "

		Public Overrides Sub NewPrimaryKey()
      ' Assignment goes through the WorkHourID setter, so a new GUID always differs and sets
      ' mbDirty, but not mbAudit.
      WorkHourID = Guid.NewGuid.ToString
		End Sub

		Public Overrides Function ParamString() As String
        ' The values are read straight from msData, in a fixed positional order that differs from
        ' the property order. The ID comes first, then the day, the two swipes, hours and minutes,
        ' the card number, last, first and middle names, and finally CardHolderID.
        Return CleanDataString(New Object() {msData.WorkHourID, msData.WorkHourDay, msData.FirstSwipeIn, msData.LastSwipeOut, msData.WorkHours, msData.WorkMinute, msData.Cardnumber, msData.LastName, msData.FirstName, msData.MiddleName, msData.CardHolderID})
		End Function

    Public Overrides Function PrimaryKeyString() As String
      ' A missing key gives "" instead of Nothing, so callers always receive a string.
      If WorkHourID Is Nothing Then
        Return ""
      Else
        Return (WorkHourID.ToString())
      End If
    End Function
#End Region

  End Class

  ''' <summary>
  ''' Public fields only, with no base class or change tracking. Each Mask_ field is one weekday
  ''' flag, and Time_Start, Time_End and ScheduleMode are plain integers.
  ''' </summary>
  <Serializable()> _
   Public Class sReportReaderAccess
    Public GatewayDescription As String
    Public SPMDescription As String
    Public PanelDescription As String
    Public AccessGroupDescription As String
    Public AccessLevelDescription As String
    Public ReaderDescription As String
    Public First_Name As String
    Public Middle_Name As String
    Public Last_Name As String
    Public Cardnumber As Int64
    Public Imprint As String
    Public ScheduleDescription As String
    Public ReaderID As String
    Public CardStatusDescription As String
    Public Time_Start As Int32
    Public Time_End As Int32
    Public Mask_Sunday As Boolean
    Public Mask_Monday As Boolean
    Public Mask_Tuesday As Boolean
    Public Mask_Wednesday As Boolean
    Public Mask_Thursday As Boolean
    Public Mask_Friday As Boolean
    Public Mask_Saturday As Boolean
    Public ScheduleMode As Int32
  End Class
