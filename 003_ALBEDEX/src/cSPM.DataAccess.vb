' Backs a controller object shown in a property grid with settings held in msData, a memory-use
' estimate, database loading, key handling and a grid attribute provider. Each EntraGuard setter
' writes to msData and, only on a real change, raises the mbDirty, mbDownload and mbAudit flags.
' The two DIP properties write straight through without touching those flags.
' CalculateMemoryOptionsSPM turns the Store_ and Num settings into a byte estimate and a text
' result. GetByKeyWithChildren fills this object and its child collections from one stored
' procedure call, and ParamString flattens the msData fields in a fixed order.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid

Partial Public Class cSPM
    Inherits ObjectBase

#Region "EntraGuard"
    ''' <summary>
    ''' Message 1 (large font) for this EntraGuard unit.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Message 1 (large font)"), PropertyOrder(10), Description("Message 1 (large font) for this EntraGuard unit."), Editor(GetType(AlbedexEGTextEditor7), GetType(System.Drawing.Design.UITypeEditor)), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardMessage1Large() As String
        Get
            ' The value comes straight from msData, so the NotPlatinum twin below always returns
            ' the same text.
            Return msData.EntraGuardMessage1Large
        End Get
        Set(ByVal Value As String)
            ' String <> in Visual Basic treats Nothing and "" as equal, so replacing a Nothing
            ' message with an empty string is not counted as a change and raises no flags.
            If msData.EntraGuardMessage1Large <> Value Then
                ' The three flags are set together and only inside the change test, so assigning
                ' the current value again leaves the object clean and queues no download or audit.
                msData.EntraGuardMessage1Large = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This twin has the same category, display name and order as EntraGuardMessage1Large and reads
    ''' and writes the same msData field. Only the editor type differs, so editing through either
    ''' property changes both.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Message 1 (large font)"), PropertyOrder(10), Description("Message 1 (large font) for this EntraGuard unit."), Editor(GetType(AlbedexEGTextEditor4), GetType(System.Drawing.Design.UITypeEditor)), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardMessage1LargeNotPlatinum() As String
        Get
            ' Shares msData.EntraGuardMessage1Large with the property above.
            Return msData.EntraGuardMessage1Large
        End Get
        Set(ByVal Value As String)
            ' The change test and flag handling match the main property exactly, so either path
            ' leaves the object in the same state.
            If msData.EntraGuardMessage1Large <> Value Then
                msData.EntraGuardMessage1Large = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Message 2 (small font) for this EntraGuard unit.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Message 2 (small font)"), PropertyOrder(12), Description("Message 2 (small font) for this EntraGuard unit."), Editor(GetType(AlbedexEGTextEditor10), GetType(System.Drawing.Design.UITypeEditor)), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardMessage2Small() As String
        Get
            ' The small-font message has no NotPlatinum twin, so this is its only accessor.
            Return msData.EntraGuardMessage2Small
        End Get
        Set(ByVal Value As String)
            ' Same change-only rule as the other messages: an unchanged value leaves mbDirty,
            ' mbDownload and mbAudit as they were.
            If msData.EntraGuardMessage2Small <> Value Then
                msData.EntraGuardMessage2Small = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Message 2 (large font) for this EntraGuard unit.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Message 2 (large font)"), PropertyOrder(13), Description("Message 2 (large font) for this EntraGuard unit."), Editor(GetType(AlbedexEGTextEditor7), GetType(System.Drawing.Design.UITypeEditor)), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardMessage2Large() As String
        Get
            Return msData.EntraGuardMessage2Large
        End Get
        Set(ByVal Value As String)
            ' Any change here also shows through EntraGuardMessage2LargeNotPlatinum, which uses
            ' the same field.
            If msData.EntraGuardMessage2Large <> Value Then
                msData.EntraGuardMessage2Large = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is a twin of EntraGuardMessage2Large with the same display metadata and a different
    ''' editor type. Both read and write msData.EntraGuardMessage2Large.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Message 2 (large font)"), PropertyOrder(13), Description("Message 2 (large font) for this EntraGuard unit."), Editor(GetType(AlbedexEGTextEditor4), GetType(System.Drawing.Design.UITypeEditor)), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardMessage2LargeNotPlatinum() As String
        Get
            Return msData.EntraGuardMessage2Large
        End Get
        Set(ByVal Value As String)
            ' Because the change test runs against the shared field, a change made through the
            ' twin is not flagged a second time when it is set again through the main property.
            If msData.EntraGuardMessage2Large <> Value Then
                msData.EntraGuardMessage2Large = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Message 3 (small font) for this EntraGuard unit.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Message 3 (small font)"), PropertyOrder(15), Description("Message 3 (small font) for this EntraGuard unit."), Editor(GetType(AlbedexEGTextEditor10), GetType(System.Drawing.Design.UITypeEditor)), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardMessage3Small() As String
        Get
            Return msData.EntraGuardMessage3Small
        End Get
        Set(ByVal Value As String)
            ' Same change-only rule as the other message properties.
            If msData.EntraGuardMessage3Small <> Value Then
                msData.EntraGuardMessage3Small = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Message 3 (large font) for this EntraGuard unit.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Message 3 (large font)"), PropertyOrder(16), Description("Message 3 (large font) for this EntraGuard unit."), Editor(GetType(AlbedexEGTextEditor7), GetType(System.Drawing.Design.UITypeEditor)), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardMessage3Large() As String
        Get
            Return msData.EntraGuardMessage3Large
        End Get
        Set(ByVal Value As String)
            ' Shares its field with EntraGuardMessage3LargeNotPlatinum below.
            If msData.EntraGuardMessage3Large <> Value Then
                msData.EntraGuardMessage3Large = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is a twin of EntraGuardMessage3Large that differs only in editor type. Both back onto
    ''' msData.EntraGuardMessage3Large.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Message 3 (large font)"), PropertyOrder(16), Description("Message 3 (large font) for this EntraGuard unit."), Editor(GetType(AlbedexEGTextEditor4), GetType(System.Drawing.Design.UITypeEditor)), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardMessage3LargeNotPlatinum() As String
        Get
            Return msData.EntraGuardMessage3Large
        End Get
        Set(ByVal Value As String)
            ' Flagging here matches the main property, so it does not matter which of the pair the
            ' grid edits.
            If msData.EntraGuardMessage3Large <> Value Then
                msData.EntraGuardMessage3Large = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Message 1 timer for this EntraGuard unit.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Timer 1"), PropertyOrder(11), Description("Message 1 timer for this EntraGuard unit."), PropertyValidator(GetType(PropertyValidatorMinMax), 1, 30), PropertyFeel("trackbaredit"), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardTimer1() As Integer
        Get
            ' The timer belongs with message 1; its PropertyOrder of 11 places it between that
            ' message's order 10 and message 2's order 12.
            Return msData.EntraGuardTimer1
        End Get
        Set(ByVal Value As Integer)
            ' The 1 to 30 range is declared only on the validator attribute. This setter stores
            ' any Integer it receives and flags it when it differs.
            If msData.EntraGuardTimer1 <> Value Then
                msData.EntraGuardTimer1 = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Message 2 timer for this EntraGuard unit.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Timer 2"), PropertyOrder(14), Description("Message 2 timer for this EntraGuard unit."), PropertyValidator(GetType(PropertyValidatorMinMax), 1, 30), PropertyFeel("trackbaredit"), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardTimer2() As Integer
        Get
            Return msData.EntraGuardTimer2
        End Get
        Set(ByVal Value As Integer)
            ' Integer comparison, so 0 and an unset field are the same value here. The range rule
            ' is again left to the attribute.
            If msData.EntraGuardTimer2 <> Value Then
                msData.EntraGuardTimer2 = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Message 3 timer for this EntraGuard unit.
    ''' </summary>
    <Category("EntraGuard"), DisplayName("Timer 3"), PropertyOrder(17), Description("Message 3 timer for this EntraGuard unit."), PropertyValidator(GetType(PropertyValidatorMinMax), 1, 30), PropertyFeel("trackbaredit"), PropertyAttributesProvider("DynamicDisabler")> _
    Public Property EntraGuardTimer3() As Integer
        Get
            Return msData.EntraGuardTimer3
        End Get
        Set(ByVal Value As Integer)
            ' Same pattern as the other timers: a changed value sets all three flags.
            If msData.EntraGuardTimer3 <> Value Then
                msData.EntraGuardTimer3 = Value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region

#Region "Data Properties"
    ''' <summary>
    ''' This property is hidden from the grid, and its setter skips the change flags. Updating the
    ''' DIP state therefore never marks the controller dirty or queues a download or audit.
    ''' </summary>
    <Browsable(False)> _
    Public Property DIPCurrent() As Integer
        Get
            Return msData.DIPCurrent
        End Get
        Set(ByVal Value As Integer)
            msData.DIPCurrent = Value
        End Set
    End Property
    ''' <summary>
    ''' Same as DIPCurrent: the value is written straight through without any dirty, download or
    ''' audit marking.
    ''' </summary>
    <Browsable(False)> _
    Public Property DIPPowerUp() As Integer
        Get
            Return msData.DIPPowerUp
        End Get
        Set(ByVal Value As Integer)
            msData.DIPPowerUp = Value
        End Set
    End Property

    '' Calculates the controllers memory requirements.
    Private Sub CalculateMemoryOptionsSPM()

        ' The % type character makes this an Integer equal to 1024 × 1024. It serves both as the
        ' MB divisor in the result text and as the base for the two ceilings below.
        Const KB_1024% = 1048576 '(1024KB)
        Const KB_16 = KB_1024% * 16 ' 0x1000000 = 16777216
        Const KB_32 = KB_1024% * 32 ' 0x2000000 = 33554432 

        ' buf is the size of one cardholder record in bytes, and BMsusage is the total estimate
        ' for the whole controller in bytes.
        Dim buf As Integer = 0
        Dim tempNum As Integer
        Dim strRet As String = ""
        Dim BMsusage As Double

        Try
            buf = 17 'docs show header to be 16 bytes but actual download gives 17, header is 17 not 16

            ' Example: StoreAs8bit (+1), APB location (+1), activation date with time (+4), 2 user
            ' groups, 5 PIN digits (+3), 4 access levels and 0 precision entries give
            ' 17+1+1+4+2+3+4+0 = 32 bytes per record. An issue code mode not listed here adds
            ' nothing.
            Select Case Store_IssueCode
                Case enumIssueCode.StoreAs8bit
                    buf += 1
                Case enumIssueCode.StoreAs32bit
                    buf += 4
                Case enumIssueCode.DoNotStoreIssueCode
                    'DO NOTHING
            End Select

            If Store_APBLocation = True Then
                buf += 1
            End If

            ' The time flag is only looked at when the date flag is on, so Store_ActDateTime alone
            ' adds no bytes. The date costs 2 bytes, or 4 with a time.
            If Store_ActDate = True Then
                If Store_ActDateTime = True Then
                    buf += 4
                Else
                    buf += 2
                End If
            End If

            ' Deactivation uses the same 2-or-4-byte rule as activation, again governed by its own
            ' date flag first.
            If Store_DeactDate = True Then
                If Store_DeactDateTime = True Then
                    buf += 4
                Else
                    buf += 2
                End If
            End If

            ' Each of these options adds a fixed width when enabled: vacation date 3, temporary
            ' access level 3, usage limit 2, timed APB 5 and asset groups 2.
            If Store_VacationDate = True Then
                buf += 3
            End If

            If Store_TempAlvl = True Then
                buf += 3
            End If

            If Store_UsageLimit = True Then
                buf += 2
            End If

            If Store_APBTimed = True Then
                buf += 5
            End If

            If Store_AssetGroups = True Then
                buf += 2
            End If

            ' User groups, access levels and precision-access entries each cost one byte per slot,
            ' so these counts are added directly.
            buf += NumUserGrpsPerCard

            tempNum = NumPinDigits
            ' PIN digits are packed two to a byte, so 5 digits cost (5+1)/2 = 3 bytes. The
            ' division here is integer division, so an even count such as 4 costs exactly 2 bytes.
            buf += Int(tempNum + 1) \ 2

            buf += NumAlvlPerCard

            buf += NumPrecisionAccess

            ' buf holds a whole number of bytes at this point. The Double round-trip brings it
            ' back as the same Integer.
            buf = CInt(Math.Round(CDbl(buf), MidpointRounding.AwayFromZero))
            strRet = CStr(buf) & " Bytes"

            ' BMsusage starts at 0, so with no cardholders the total comes only from the three
            ' counts below. Both operands are converted to Double before the product. Example: 32
            ' bytes × 1000 cardholders = 32000.
            If NumCardholders > 0 Then ' Max = 65535*4 
                BMsusage = CDbl(buf) * CDbl(NumCardholders)
            End If

            ' The remaining tables are sized per entry: 18 bytes per transaction, 17 per procedure
            ' and 12 per trigger. Continuing the example, 5000 transactions, 100 procedures and 50
            ' triggers add 90000 + 1700 + 600, for a total of 124300 bytes, shown as 121.39 KB.
            If NumTransactions > 0 Then
                BMsusage += 18.0 * NumTransactions
            End If

            If NumProcedures > 0 Then ' Max = 2047
                BMsusage += 17.0 * NumProcedures            'Calculate the number of bytes used by the procedures
            End If

            ' Non-positive counts are skipped, so a negative value never lowers the total.
            If NumTriggers > 0 Then
                BMsusage += 12.0 * NumTriggers
            End If

            'KB conversion 1024
            strRet = Format(BMsusage / 1024, "###,###,###.##") & " KB ( " & Format(BMsusage / KB_1024, "###,###.####") & " MB) " & buf

            'memory limitation messages
            Select Case ControllerType
                ' strRet now reads as KB, then MB, then the bare per-record byte count. The checks
                ' below compare the byte total with each model's ceiling using >=, so reaching a
                ' ceiling exactly also appends the warning. All SCP and GALRIBEX MSC types here
                ' share one ceiling.
                Case enumControllerType.MSC_SCP_C
                    If BMsusage >= 5242880 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.MSC_SCP_E
                    If BMsusage >= 5242880 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.MSC_SCP_S
                    If BMsusage >= 5242880 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.MSC_SCP_GENERAL
                    If BMsusage >= 5242880 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.GALRIBEX_MSC_2D
                    If BMsusage >= 5242880 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.GALRIBEX_MSC_4D
                    If BMsusage >= 5242880 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.GALRIBEX_MSC_1D
                    If BMsusage >= 5242880 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If

                ' The two EP 15xx models share a higher ceiling, and the EP 2500 has its own.
                Case enumControllerType.MSC_EP_1501
                    If BMsusage >= 6291456 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.MSC_EP_1502
                    If BMsusage >= 6291456 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.MSC_EP_2500
                    If BMsusage >= 15768640 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                ' KB_16 is 16 × 1048576, so this ceiling is given through the constant rather than
                ' as a literal.
                Case enumControllerType.MSC_EP_4502
                    If BMsusage >= KB_16 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If

                ' The LP 1501 and 1502 share a ceiling. The LP 2500 reuses KB_16, and the LP 4502
                ' uses KB_32.
                Case enumControllerType.MSC_LP_1501
                    If BMsusage >= 8388608 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.MSC_LP_1502
                    If BMsusage >= 8388608 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.MSC_LP_2500
                    If BMsusage >= KB_16 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If
                Case enumControllerType.MSC_LP_4502
                    If BMsusage >= KB_32 Then
                        strRet = strRet & " EXCEEDS MEMORY AVAILABLE"
                    End If

                ' These controller types have no ceiling, so their result text never carries the
                ' warning. Any type not named in the Select also falls through without a check.
                Case enumControllerType.MSC_AP_3502
                Case enumControllerType.GALRIBEX_NXT_1D
                Case enumControllerType.GALRIBEX_NXT_2D
                Case enumControllerType.GALRIBEX_NXT_4D
                Case enumControllerType.GALRIBEX_NXT_8D
                Case enumControllerType.GALRIBEX_NXT_1DBIO
                Case enumControllerType.GALRIBEX_PXL_FAMILY
            End Select

        Catch ex As Exception

        End Try

        ' The result is published through CalculateMemorySPM rather than returned. Because the
        ' Catch is empty, a failure part-way still reaches this line and stores whatever strRet
        ' held, which may be "" or only the record-size text.
        CalculateMemorySPM = strRet

    End Sub
    ''' <summary>
    ''' Returns True only when the stored procedure yields a row and every load step completes
    ''' without an exception. It returns False when there is no row or any step throws. If the
    ''' failure comes after LoadObject, this object and some collections may already be partly
    ''' filled.
    ''' </summary>
    Public Function GetByKeyWithChildren(ByVal sID As String) As Boolean

        '04-07-2011 found call to SPM.GetByKeyWithChildren in ImportCS.DownloadFromCSVFile which sets confirmed to true
        'This pulls all Procedures/Tasks/Commands for this controller
        '   then it gets every child of each Task/Command and sets up datarelationships
        '   but notice the DAC.LoadCollection(colThisControllersContainer, new child(),true) is the controllers colleciton of the thing being downloaded
        'and it does not call Me or the controller on itself.  It would seem that this object (Me = SPM) is not supposed to work with any 
        'item and the datarelationships setup in cTrigger or the TriggerTask object work with the ProcedureObject items
        'had to add a call to ProcedureObject.Confirm to set things right in ImportCSV.CommitProcedureToDictionaryKeyWhatever

        Try
            ' A fresh DAC is used for this call only and released once loading ends.
            Dim myDac As New DAC
            Dim sSql As String

            'set start point in tree
            sSql = "exec usp_SPM_GetByKey_WithChildren '" & Replace(sID, "'", "''") & "'"

            'Do we have a DB entry?
            If myDac.execReader(sSql, "", "", "", "", "") Then
                'yes
                myDac.LoadSchema() 'Keeps track of sequence of tables loaded !!No longer used!!

                ' The reader is moved onto the first row before LoadObject, so this controller's
                ' own fields come from that row.
                myDac.mdataReader.Read()

                ' This object's own fields are loaded first, ahead of any of the child collections
                ' below.
                myDac.LoadObject(Me)

                ' Fourteen child collections follow, all read from the same open reader. Their
                ' sequence is tied to what the stored procedure returns, so reordering these calls
                ' or inserting one changes which data each collection receives.
                myDac.LoadCollection(HolidayCollection, New cHoliday, True)

                myDac.LoadCollection(AreaControlCollection, New cAreaControl, True)

                myDac.LoadCollection(AccessLevelCollection, New cAccessLevel, True)

                myDac.LoadCollection(PanelCollection, New cPanel, True)

                myDac.LoadCollection(ScheduleCollection, New cSchedule, True)

                myDac.LoadCollection(CardFormatCollection, New cCardFormat, True)

                myDac.LoadCollection(ScanTableCollection, New cScanTable, True)

                myDac.LoadCollection(ProcedureCollection, New cProcedure, True)

                myDac.LoadCollection(DaylightCollection, New cDaylight, True)

                myDac.LoadCollection(TriggerConditionCollection, New cTriggerCondition, True)

                myDac.LoadCollection(ReaderLEDCollection, New cReaderLED, True)

                myDac.LoadCollection(UserAccountGroupSPMCollection, New cUserAccountGroupSPM, True)

                myDac.LoadCollection(ElevatorAccessLevelCollection, New cElevatorAccessLevel, True)

                ' This is the last collection loaded; anything the procedure returns after it is
                ' not read here.
                myDac.LoadCollection(ControllerPortCollection, New cControllerPort, True)

            Else
                'no- bail out
                Return False
            End If

            'dont need myDac anymore
            myDac = Nothing

        Catch ex As Exception
            'nope
            Return False
        End Try

        ' Reached only after the loads above finish without an exception.
        Return True

    End Function
    Public Overrides Function ParamString() As String
        ' The array position of each value is its only identity once flattened, so adding,
        ' removing or moving an entry shifts every later position for whatever consumes the
        ' string. msData.FloorMap must not be Nothing, or reading FloorSelections throws before
        ' the array is built.
        Dim b() As Object = {msData.SPMID, _
                              msData.GatewayID, _
                              msData.RouteID, _
                              msData.ChannelID, _
                              msData.SPM_Number, _
                              msData.Enabled, _
                              msData.Description, _
                              msData.ControllerType, _
                              msData.Model, _
                              msData.Device_ID, _
                              msData.SerialNum_Low, _
                              msData.SerialNum_High, _
                              msData.Revision_Major, _
                              msData.Revision_Minor, _
                              msData.MSP1_Ports, _
                              msData.NumTransactions, _
                              msData.NumPanels, _
                              msData.NumMonitorPoints, _
                              msData.NumControlPoints, _
                              msData.NumReaders, _
                              msData.NumAccessLevels, _
                              msData.NumTriggers, _
                              msData.NumProcedures, _
                              msData.NumCardHolders, _
                              msData.NumSchedules, _
                              msData.NumHolidays, _
                              msData.NumMPG, _
                              msData.NumPinDigits, _
                              msData.NumPrecisionAccess, _
                              msData.NumAlvlPerCard, _
                              msData.NumUserGrpsPerCard, _
                              msData.GMT_Offset, _
                              msData.DST_ID, _
                              msData.TransactionLimit, _
                              msData.ConnectionControl, _
                              msData.RetryCount, _
                              msData.PollDelay, _
                              msData.Timeout_Offline, _
                              msData.PhoneNumber, _
                              msData.IP_Address, _
                              msData.IP_Port, _
                              msData.PasswordRequired, _
                              msData.Password, _
                              msData.BaudRate_Panels, _
                              msData.DownloadCardsNoRights, _
                              msData.EnableAreaControl, _
                              msData.HostResponseTime, _
                              msData.EnableRedundatnComm, _
                              msData.AltChannel_ID, _
                              msData.AltRetryCount, _
                              msData.AltPollDelay, _
                              msData.AltIP_Address, _
                              msData.AltIP_Port, _
                              msData.Alt_PhoneNumber, _
                              msData.EnableEncryption, _
                              msData.MasterKey1, _
                              msData.MasterKey2, _
                              msData.Store_ActDate, _
                              msData.Store_DeactDate, _
                              msData.Store_ActDateTime, _
                              msData.Store_DeactDateTime, _
                              msData.Store_APBLocation, _
                              msData.Store_APBTimed, _
                              msData.Store_IssueCode, _
                              msData.Store_VacationDate, _
                              msData.Store_UsageLimit, _
                              msData.Store_AssetGroups, _
                              msData.Store_UserGroups, _
                              msData.Store_TempAlvl, _
                              msData.EnableBiometricStorage, _
                              msData.EnableBioscrypt, _
                              msData.TemplatesBioscrypt, _
                              msData.EnableIdentix, _
                              msData.TemplatesIdentix, _
                              msData.EnableRSI, _
                              msData.TemplatesRSI, _
                              msData.EnableAssetTracking, _
                              msData.NumAssetsDB, _
                              msData.Enable_SiteView, _
                              msData.RequiresAck, _
                              msData.Enable_Sounds, _
                              msData.ReportingPath, _
                              msData.Priority_Primary, _
                              msData.Priority_Secondary, _
                              msData.Priority_Timeout, _
                              msData.DeviceTypeID, _
                              msData.FilterID, _
                              msData.Procedure_Alarm, _
                              msData.Procedure_Trouble, _
                              msData.Procedure_Clear, _
                              msData.SysAdminOnly, _
                              msData.GlobalLinkID, _
                              msData.UseMasterSettings, _
                              msData.MACAddress, _
                              msData.USN, _
                              msData.Longitude, _
                              msData.Latitude, _
                              msData.LockOutRetries, _
                              msData.LockOutDuration, _
                              msData.ControllerTimezoneStandardName, _
                              msData.MasterControllerID, _
                              msData.AccountID, _
                              msData.ElementParamsXml, _
                              msData.UseSystemGlobalLockUnlock, _
                              msData.DownloadOnFirstUse, _
                              msData.UseControllerHolidays, _
                              msData.ControllerFlags, _
                              msData.ControllerFunction, _
                              msData.NumElevatorFloors, _
                              msData.FacilityID, _
                              msData.FloorMap.FloorSelections, _
                              msData.PXLAESKey, _
                              msData.EntraGuardMessage1Small, _
                              msData.EntraGuardMessage1Large, _
                              msData.EntraGuardMessage2Small, _
                              msData.EntraGuardMessage2Large, _
                              msData.EntraGuardMessage3Small, _
                              msData.EntraGuardMessage3Large, _
                              msData.EntraGuardTimer1, _
                              msData.EntraGuardTimer2, _
                              msData.EntraGuardTimer3, _
                              msData.ElevatorGroundFloor, _
                              msData.DestinationDispatchOTISControllerType, _
                              msData.MercuryOverWatchClientLoginName, _
                              msData.MercuryOverWatchClientLoginPassword, _
                              msData.MercuryOverWatchServiceIPAddress, _
                              msData.MercuryOverWatchServiceTCPPort, _
                              msData.ElevatorFrontRearDoor, _
                              msData.MercuryOverWatchClientLoginNumberID}
        ' The formatting of the individual values is left to CleanDataString.
        Return CleanDataString(b)
    End Function

    ''' <summary>
    ''' With no key assigned the result is "", so callers see an empty key rather than an exception.
    ''' </summary>
    Public Overrides Function PrimaryKeyString() As String

        If SPMID Is Nothing Then
            PrimaryKeyString = ""
            Exit Function
        End If

        PrimaryKeyString = SPMID.ToString

    End Function
    ''' <summary>
    ''' Replaces any existing SPMID, so calling this on a loaded controller gives it a new identity.
    ''' The Guid's default ToString form is 36 characters with hyphens.
    ''' </summary>
    Public Overrides Sub NewPrimaryKey()

        SPMID = System.Guid.NewGuid.ToString()

    End Sub
    ''' <summary>
    ''' Attribute provider that decides per property whether the grid shows it, whether it is
    ''' read-only, and what label it carries. Advanced properties appear only when mbAdvanced is
    ''' set, and non-advanced ones keep the visibility they came in with.
    ''' </summary>
    Public Sub PXLAPBDisabler(ByVal attbr As PropertyAttributes)
        If attbr.IsAdvanced Then attbr.IsBrowsable = mbAdvanced

        ' Every property routed here is hidden on any controller type outside the PXL family. On
        ' PXL controllers, only the three APB names below get extra rules.
        Select Case ControllerType
            Case enumControllerType.GALRIBEX_PXL_FAMILY

                Select Case attbr.Name
                    Case "PXLAPBType"

                        ' The listed PXL models hide the APB type. Other models keep whatever
                        ' visibility the advanced check left.
                        Select Case Model
                            Case PXL_CONTROLLERS.PXL_1000, PXL_CONTROLLERS.PXL_1500, PXL_CONTROLLERS.PXL_2000, PXL_CONTROLLERS.PXL_2010, PXL_CONTROLLERS.PXL_2500, PXL_CONTROLLERS.PXL_3000, PXL_CONTROLLERS.PXL_5000, PXL_CONTROLLERS.PXL_7000
                                attbr.IsBrowsable = False
                        End Select

                    Case "PXLAPBAmnesty"
                        ' Amnesty stays visible on unlisted models but turns read-only while APB
                        ' is off, so it cannot be set without an APB mode.
                        Select Case Model
                            Case PXL_CONTROLLERS.PXL_1000, PXL_CONTROLLERS.PXL_1500, PXL_CONTROLLERS.PXL_2000, PXL_CONTROLLERS.PXL_2010, PXL_CONTROLLERS.PXL_2500, PXL_CONTROLLERS.PXL_3000, PXL_CONTROLLERS.PXL_5000, PXL_CONTROLLERS.PXL_7000
                                attbr.IsBrowsable = False
                            Case Else
                                If PXLAPBType = enumPXLAPBType.APB_Off Then attbr.IsReadOnly = True
                        End Select

                    Case "PXLAPB_Timespan"
                        ' The timespan depends on the amnesty mode. Off makes it read-only, and
                        ' Daily or Interval relabel it. Example: an unlisted PXL model with
                        ' Amnesty_Daily shows the field as "Amnesty Daily" with the time-of-day
                        ' description.
                        Select Case Model
                            Case PXL_CONTROLLERS.PXL_1000, PXL_CONTROLLERS.PXL_1500, PXL_CONTROLLERS.PXL_2000, PXL_CONTROLLERS.PXL_2010, PXL_CONTROLLERS.PXL_2500, PXL_CONTROLLERS.PXL_3000, PXL_CONTROLLERS.PXL_5000, PXL_CONTROLLERS.PXL_7000
                                attbr.IsBrowsable = False
                            Case Else
                                Select Case PXLAPBAmnesty
                                    Case enumPXLAPBAmnesty.Amnesty_Off
                                        attbr.IsReadOnly = True

                                    ' Only the label and description change here. The value and
                                    ' its format are the same for both modes.
                                    Case enumPXLAPBAmnesty.Amnesty_Daily
                                        attbr.DisplayName = "Amnesty Daily"
                                        attbr.Description = "The daily time of day (24 hr format) to perform amnesty."

                                    Case enumPXLAPBAmnesty.Amnesty_Interval
                                        attbr.DisplayName = "Amnesty Interval"
                                        attbr.Description = "The time interval (24 hr format) to perform amnesty. The time interval entered must be greater than 15 minutes."
                                End Select
                        End Select
                End Select

            ' Hiding here overrides the mbAdvanced result from the first line.
            Case Else
                attbr.IsBrowsable = False
        End Select

        ' Translation runs last and only on visible properties, so it sees the final labels,
        ' including the amnesty renames. The description and category pass through the same
        ' translator as the display name.
        If attbr.IsBrowsable Then
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If
    End Sub

#End Region


End Class
