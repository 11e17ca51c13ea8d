' Holds a controller's configuration as property-grid properties, and every getter and setter
' reads or writes the matching field of the shared msData record. A setter acts only when the new
' value differs from the stored one. When it does, it raises some mix of mbDirty, mbDownload,
' mbAudit and mbMemoryResetRequired, and no member here ever clears those flags. The editable
' memory-sizing properties also call CalculateMemoryOptionsSPM before raising
' mbMemoryResetRequired. Values such as firmware versions, serial number and OEM code are stored
' without raising any flag. Attributes set each property's grid category, order, validation range
' and editor, and name a runtime attribute provider, either DynamicDisabler or StatusHandler.
Imports System.ComponentModel
Imports ZenreRix
Imports RenbeTra.SmartPropertyGrid

Partial Public Class cSPM
    Inherits ObjectBase

#Region " Property Support Variables "

#End Region 'Property Support Variables

#Region " Properties "

#Region "General Category"

#Region "Model"
    ''' <summary>
    ''' Controller model. Besides storing the value, a change loads a default cardholder count for
    ''' several models. The setter raises mbDirty and mbAudit but not mbDownload; a download is
    ''' requested only indirectly, when the cardholder default actually changes NumCardholders.
    ''' </summary>
    <Category("General")>
    <MergableProperty(False)>
    <PropertyAttributesProvider("DynamicDisabler")>
    <DisplayName("Model")>
    Public Property Model() As PXL_CONTROLLERS
        Get
            Return msData.Model
        End Get
        Set(ByVal value As PXL_CONTROLLERS)
            ' Because of this guard, assigning the model already stored does nothing, so it
            ' neither raises flags nor overwrites a cardholder count the user has tuned.
            If msData.Model <> value Then
                msData.Model = value
                mbDirty = True
                mbAudit = True
                ' Models are paired into capacity tiers. For example, switching from PXL_500G_ACP
                ' to PXL_2000I_ACP assigns 750, and switching from PXL_4000I_ACP to PXL_8000G_ACP
                ' assigns 5000.
                Select Case value
                    ' This case is deliberately empty. Choosing PXL_520G_ACP, like choosing any
                    ' model not listed here, keeps the current NumCardholders.
                    Case PXL_CONTROLLERS.PXL_520G_ACP
                    Case PXL_CONTROLLERS.PXL_500G_ACP, PXL_CONTROLLERS.PXL_500I_ACP
                        ' The assignment goes through the property rather than msData so that the
                        ' NumCardholders setter runs its own flags and memory recalculation. That
                        ' happens only if the count really changes: moving from PXL_500G_ACP to
                        ' PXL_500I_ACP leaves 250 equal to 250, so nothing further happens.
                        Me.NumCardholders = 250
                    Case PXL_CONTROLLERS.PXL_2000I_ACP, PXL_CONTROLLERS.PXL_2000G_ACP
                        Me.NumCardholders = 750
                    Case PXL_CONTROLLERS.PXL_4000G_ACP, PXL_CONTROLLERS.PXL_4000I_ACP
                        Me.NumCardholders = 2000
                    Case PXL_CONTROLLERS.PXL_8000G_ACP, PXL_CONTROLLERS.PXL_8000I_ACP
                        Me.NumCardholders = 5000
                End Select
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text companion to Model, sharing its category and display name. The setter raises no flag,
    ''' so a change to the description alone does not mark the object dirty or audited.
    ''' </summary>
    <Category("General")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <DisplayName("Model")>
    Public Property ModelDescription() As String
        Get
            Return msData.ModelDescription
        End Get
        Set(ByVal value As String)
            ' The Visual Basic string <> operator treats Nothing and an empty string as equal, so
            ' replacing one with the other is skipped. The same applies to every String property
            ' in this file.
            If msData.ModelDescription <> value Then
                msData.ModelDescription = value
            End If
        End Set
    End Property
#End Region 'Model

#Region "DeviceID"
    ''' <summary>
    ''' Hidden from the grid by Browsable(False), so only code sets it. It raises mbDirty and
    ''' mbAudit but not mbDownload, so changing the ID alone does not request a download.
    ''' </summary>
    <Browsable(False)>
    Public Property Device_ID() As Integer
        Get
            Return msData.Device_ID
        End Get
        Set(ByVal value As Integer)
            If msData.Device_ID <> value Then
                msData.Device_ID = value
                mbDirty = True
                mbAudit = True
            End If
        End Set
    End Property
   
#End Region 'DeviceID

#Region "Serial Number Range Control"
    ''' <summary>
    ''' Lower bound of the serial-number window. The setter accepts any Integer and does not compare
    ''' it with SerialNum_High. A change raises mbDirty, mbDownload and mbAudit.
    ''' </summary>
    <Category("Serial Number/Revision Control")>
    <DisplayName("Lowest Allowed Serial Number")>
    <PropertyOrder(40)>
    <AdvancedProperty(True)>
    <Description("The lowest allowed serial number allowed for this Controller to communicate.")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property SerialNum_Low() As Integer
        Get
            Return msData.SerialNum_Low
        End Get
        Set(ByVal value As Integer)
            If msData.SerialNum_Low <> value Then
                msData.SerialNum_Low = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Upper bound of the serial-number window, stored independently of SerialNum_Low. Nothing in
    ''' this setter keeps it at or above the low bound, so the ordering of the two values is not
    ''' guaranteed here.
    ''' </summary>
    <Category("Serial Number/Revision Control")>
    <DisplayName("Highest Allowed Serial Number")>
    <PropertyOrder(41)>
    <AdvancedProperty(True)>
    <Description("The highest allowed serial number allowed for this Controller to communicate.")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property SerialNum_High() As Integer
        Get
            Return msData.SerialNum_High
        End Get
        Set(ByVal value As Integer)
            If msData.SerialNum_High <> value Then
                msData.SerialNum_High = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region 'Serial Number Range Control

#Region "Revision Control"
    ''' <summary>
    ''' Major half of the required firmware revision. Each half is stored and flagged separately.
    ''' Changing both halves sets the same Boolean flags twice, so the second assignment adds no
    ''' further effect on the flags.
    ''' </summary>
    <Category("Serial Number/Revision Control")>
    <DisplayName("Required Firmware Revision (Major)")>
    <PropertyOrder(42)>
    <AdvancedProperty(True)>
    <Description("The major revision number allowed for this Controller to communicate.")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property Revision_Major() As Integer
        Get
            Return msData.Revision_Major
        End Get
        Set(ByVal value As Integer)
            If msData.Revision_Major <> value Then
                msData.Revision_Major = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Minor half of the required firmware revision. It raises the same three flags as
    ''' Revision_Major.
    ''' </summary>
    <Category("Serial Number/Revision Control")>
    <DisplayName("Required Firmware Revision (Minor)")>
    <PropertyOrder(43)>
    <Description("The minor revision number allowed for this Controller to communicate.")>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property Revision_Minor() As Integer
        Get
            Return msData.Revision_Minor
        End Get
        Set(ByVal value As Integer)
            If msData.Revision_Minor <> value Then
                msData.Revision_Minor = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
#End Region 'Revision Control

#Region "BootLoader Version"
    ''' <summary>
    ''' Read-only in the grid, so only code assigns it. The setter raises no flag, so recording a
    ''' bootloader version does not make the object dirty or queue a download.
    ''' </summary>
    <Category("Serial Number/Revision Control")>
    <[ReadOnly](True)>
    <DisplayName("Bootloader Version")>
    <PropertyOrder(42)>
    <AdvancedProperty(True)>
    <MergableProperty(False)>
    <Description("The revision number of the bootloader for this Controller.")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property BootLoaderVersion() As String
        Get
            Return msData.BootLoaderVersion
        End Get
        Set(ByVal Value As String)
            If msData.BootLoaderVersion <> Value Then
                msData.BootLoaderVersion = Value
            End If
        End Set
    End Property
#End Region 'BootLoader Version

#Region "Serial Number and CurrentFirmwareVersion"
    ''' <summary>
    ''' Uses the StatusHandler attribute provider instead of DynamicDisabler, and its own "Serial
    ''' Number" category. This keeps the controller's own serial number apart from the configurable
    ''' serial window. No flags are raised on change.
    ''' </summary>
    <Category("Serial Number")>
    <[ReadOnly](True)>
    <DisplayName("Serial Number")>
    <PropertyOrder(41)>
    <AdvancedProperty(True)>
    <MergableProperty(False)>
    <Description("The reported Serial Number for this Controller.")>
    <PropertyAttributesProviderAttribute("StatusHandler")>
    Public Property SerialNumber() As Integer
        Get
            Return msData.SerialNumber
        End Get
        Set(ByVal value As Integer)
            If msData.SerialNumber <> value Then
                msData.SerialNumber = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as SerialNumber: read-only in the grid, provided by StatusHandler, and stored
    ''' without raising flags.
    ''' </summary>
    <Category("Serial Number")>
    <[ReadOnly](True)>
    <DisplayName("OEM Code")>
    <PropertyOrder(41)>
    <AdvancedProperty(True)>
    <MergableProperty(False)>
    <Description("The reported OEM Code for this Controller.")>
    <PropertyAttributesProviderAttribute("StatusHandler")>
    Public Property OEMCode() As Integer
        Get
            Return msData.OEMCode
        End Get
        Set(ByVal value As Integer)
            If msData.OEMCode <> value Then
                msData.OEMCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds the firmware version currently on the controller, separate from the required revision
    ''' kept in Revision_Major and Revision_Minor. Like BootLoaderVersion, it is stored without
    ''' raising any flag.
    ''' </summary>
    <Category("Serial Number/Revision Control")>
    <[ReadOnly](True)>
    <DisplayName("Current Firmware Version")>
    <PropertyOrder(42)>
    <AdvancedProperty(True)>
    <MergableProperty(False)>
    <Description("The current revision number of the firmware for this Controller.")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property CurrentFirmwareVersion() As String
        Get
            Return msData.CurrentFirmwareVersion
        End Get
        Set(ByVal Value As String)
            If msData.CurrentFirmwareVersion <> Value Then
                msData.CurrentFirmwareVersion = Value
            End If
        End Set
    End Property
#Region "PXL Parameters"

#Region "Property Reader Ports"

    ''' <summary>
    ''' Hidden from the grid. A change raises mbDirty and mbDownload but not mbAudit, so it is not
    ''' marked for audit.
    ''' </summary>
    <Browsable(False)>
    Public Property MSP1_Ports() As Integer
        Get
            Return msData.MSP1_Ports
        End Get
        Set(ByVal value As Integer)
            If msData.MSP1_Ports <> value Then
                msData.MSP1_Ports = value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' A second view of the same msData.MSP1_Ports field, typed as enumPXLReaderType. Writing
    ''' either this property or MSP1_Ports changes what the other returns, and both raise the same
    ''' two flags. Converting between Integer and an enum does not validate the value, so an integer
    ''' with no matching member is returned unchanged.
    ''' </summary>
    <Browsable(False)>
    Public Property PXL_ReaderType() As enumPXLReaderType
        Get
            Return msData.MSP1_Ports
        End Get
        Set(ByVal value As enumPXLReaderType)
            If msData.MSP1_Ports <> value Then
                msData.MSP1_Ports = value
                mbDirty = True
                mbDownload = True
            End If
        End Set
    End Property

#End Region

#End Region 'PXL Parameters 


#End Region 'Serial Number and CurrentFirmwareVersion

#Region "Memory Options"

#Region "NumTransactions"
    ''' <summary>
    ''' Size of the controller's event buffer. The 0 to 1000000 range is applied by the grid
    ''' validator only; a code assignment bypasses it because the setter does no range check.
    ''' </summary>
    <Category("Memory Options")>
    <DisplayName("Transactions Buffer")>
    <AdvancedProperty(True)>
    <PropertyOrder(51)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 1000000)>
    <Description("The number of transactions to store in the event buffer at the Controller.")>
    <PropertyFeel("trackbaredit")>
    Public Property NumTransactions() As Integer
        Get
            Return msData.NumTransactions
        End Get
        Set(ByVal value As Integer)
            If msData.NumTransactions <> value Then
                msData.NumTransactions = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                ' CalculateMemoryOptionsSPM runs after msData already holds the new count, so it
                ' works from the updated value. If the call throws, msData and the first three
                ' flags are already changed but mbMemoryResetRequired is not yet set.
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumTransactions

#Region "NumPanels"
    ''' <summary>
    ''' Read-only in the grid and without a Category. Unlike the editable memory options, it raises
    ''' mbMemoryResetRequired without calling CalculateMemoryOptionsSPM. The 0 to 64 validator
    ''' limits grid entry only.
    ''' </summary>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <PropertyOrder(86)>
    <MergableProperty(False)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <DisplayName("Number of Panels")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 64)>
    <Description("The number of panels allocated for this controller.")>
    <PropertyFeel("trackbaredit")>
    Public Property NumPanels() As Integer
        Get
            Return msData.NumPanels
        End Get
        Set(ByVal value As Integer)
            If msData.NumPanels <> value Then
                msData.NumPanels = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumPanels


#Region "NumMonitorPoints"
    ''' <summary>
    ''' Has no validator, so the grid imposes no range. Otherwise it follows the NumPanels pattern:
    ''' all four flags, no recalculation.
    ''' </summary>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <MergableProperty(False)>
    <DisplayName("Number of Monitor Points")>
    <PropertyOrder(88)>
    <Description("The number of monitor points allocated for this controller.")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property NumMonitorPoints() As Integer
        Get
            Return msData.NumMonitorPoints
        End Get
        Set(ByVal value As Integer)
            If msData.NumMonitorPoints <> value Then
                msData.NumMonitorPoints = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumMonitorPoints

#Region "NumControlPoints"
    ''' <summary>
    ''' Same pattern as NumMonitorPoints: read-only, no range, and all four flags raised without a
    ''' memory recalculation.
    ''' </summary>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <MergableProperty(False)>
    <DisplayName("Number of Control Points")>
    <PropertyOrder(90)>
    <Description("The number of control points allocated for this controller.")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property NumControlPoints() As Integer
        Get
            Return msData.NumControlPoints
        End Get
        Set(ByVal value As Integer)
            If msData.NumControlPoints <> value Then
                msData.NumControlPoints = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumControlPoints

#Region "NumReaders"
    ''' <summary>
    ''' Read-only, with a 0 to 64 grid range. It raises all four flags and does not recalculate
    ''' memory.
    ''' </summary>
    <[ReadOnly](True)>
    <AdvancedProperty(True)> 
    <PropertyOrder(87)>
    <MergableProperty(False)>
    <DisplayName("Number of Readers")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 64)> 
    <Description("The number of readers allocated for this controller.")>
    <PropertyFeel("trackbaredit")>
    Public Property NumReaders() As Integer
        Get
            Return msData.NumReaders
        End Get
        Set(ByVal value As Integer)
            If msData.NumReaders <> value Then
                msData.NumReaders = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumReaders

#Region "NumAccessLevels"
    ''' <summary>
    ''' Total access levels allocated on the controller, range 0 to 255. This is distinct from
    ''' NumAlvlPerCard, which is the per-cardholder limit and does trigger a recalculation.
    ''' </summary>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <PropertyOrder(83)>
    <DisplayName("Number of Access Levels")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 255)>
    <Description("The number of access levels allocated for this controller.")>
    <PropertyFeel("trackbaredit")>
    Public Property NumAccessLevels() As Integer
        Get
            Return msData.NumAccessLevels
        End Get
        Set(ByVal value As Integer)
            If msData.NumAccessLevels <> value Then
                msData.NumAccessLevels = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumAccessLevels

#Region "NumTriggers"
    ''' <summary>
    ''' Editable under "Memory Options" with range 0 to 9999. Like every editable memory option in
    ''' this file, it recalculates memory before raising mbMemoryResetRequired.
    ''' </summary>
    <Category("Memory Options")>
    <AdvancedProperty(True)>
    <PropertyOrder(53)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <DisplayName("Local Linkage Triggers")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 9999)>
    <Description("The number of local linkage triggers (conditions) allocated for this controller.")>
    <PropertyFeel("trackbaredit")>
    Public Property NumTriggers() As Integer
        Get
            Return msData.NumTriggers
        End Get
        Set(ByVal value As Integer)
            If msData.NumTriggers <> value Then
                msData.NumTriggers = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumTriggers

#Region "NumProcedures"
    ''' <summary>
    ''' Same range and flag pattern as NumTriggers, including the CalculateMemoryOptionsSPM call.
    ''' </summary>
    <Category("Memory Options")>
    <PropertyOrder(54)>
    <DisplayName("Local Linkage Procedures")>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <Description("The number of local linkage procedures (macros) allocated for this controller.")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 9999)>
    <PropertyFeel("trackbaredit")>
    Public Property NumProcedures() As Integer
        Get
            Return msData.NumProcedures
        End Get
        Set(ByVal value As Integer)
            If msData.NumProcedures <> value Then
                msData.NumProcedures = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumProcedures

#Region "NumCardholders"
    ''' <summary>
    ''' Range 0 to 750000 in the grid. The Model setter also writes this property with defaults of
    ''' 250, 750, 2000 or 5000; those lie inside the range, but the grid validator does not run on
    ''' that code path anyway.
    ''' </summary>
    <Category("Memory Options")>
    <DisplayName("Cardholders")>
    <AdvancedProperty(True)>
    <PropertyOrder(47)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 750000)>
    <Description("The number of cardholders allocated for this controller.")>
    <PropertyFeel("trackbaredit")>
    Public Property NumCardholders() As Integer
        Get
            Return msData.NumCardHolders

        End Get
        Set(ByVal value As Integer)
            ' This guard is what turns a model change that lands on the same default count into a
            ' no-op: no flags, no recalculation.
            If msData.NumCardHolders <> value Then
                msData.NumCardHolders = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumCardholders

#Region "NumSchedules"
    ''' <summary>
    ''' Read-only, range 0 to 255. It raises all four flags without recalculating memory.
    ''' </summary>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <DisplayName("Number of Schedules")>
    <PropertyOrder(84)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 255)>
    <Description("The number of schedules allocated for this controller.")>
    <PropertyFeel("trackbaredit")>
    Public Property NumSchedules() As Integer
        Get
            Return msData.NumSchedules
        End Get
        Set(ByVal value As Integer)
            If msData.NumSchedules <> value Then
                msData.NumSchedules = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumSchedules

#Region "NumHolidays"
    ''' <summary>
    ''' Same pattern and 0 to 255 range as NumSchedules.
    ''' </summary>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <DisplayName("Number of Holidays")>
    <PropertyOrder(85)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 255)>
    <Description("The number of holidays allocated for this controller.")>
    <PropertyFeel("trackbaredit")>
    Public Property NumHolidays() As Integer
        Get
            Return msData.NumHolidays
        End Get
        Set(ByVal value As Integer)
            If msData.NumHolidays <> value Then
                msData.NumHolidays = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumHolidays

#Region "NumMPG"
    ''' <summary>
    ''' Read-only with no validator. It raises all four flags without recalculating memory.
    ''' </summary>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <DisplayName("Number of Monitor Point Groups")>
    <PropertyOrder(89)>
    <Description("The number of Monitor Point Groups (maximum) allocated for this controller.")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property NumMPG() As Integer
        Get
            Return msData.NumMPG
        End Get
        Set(ByVal value As Integer)
            If msData.NumMPG <> value Then
                msData.NumMPG = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumMPG

#Region "NumPinDigits"
    ''' <summary>
    ''' Maximum PIN length per cardholder, grid range 0 to 15. A change triggers
    ''' CalculateMemoryOptionsSPM before the memory-reset flag.
    ''' </summary>
    <Category("Memory Options")>
    <PropertyOrder(50)>
    <DisplayName("PIN Digits")>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")> _
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 15)>
    <Description("The number of PIN digits (maximum) per cardholder allocated for this controller.")>
    <PropertyFeel("trackbaredit")>
    Public Property NumPinDigits() As Integer
        Get
            Return msData.NumPinDigits
        End Get
        Set(ByVal value As Integer)
            If msData.NumPinDigits <> value Then
                msData.NumPinDigits = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumPinDigits

#Region "NumPrecisionAccess"
    ''' <summary>
    ''' Read-only in the grid, yet it still calls CalculateMemoryOptionsSPM when code assigns a new
    ''' value. The grid range is 0 to 64.
    ''' </summary>
    <Category("Memory Options")>
    <[ReadOnly](True)>
    <DisplayName("Readers per Precision Access Level")>
    <PropertyOrder(49)>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 64)>
    <Description("The number of Precision access levels (maximum) per cardholder allocated for this controller.")>
    <PropertyFeel("trackbaredit")>
    Public Property NumPrecisionAccess() As Integer
        Get
            Return msData.NumPrecisionAccess
        End Get
        Set(ByVal value As Integer)
            If msData.NumPrecisionAccess <> value Then
                msData.NumPrecisionAccess = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumPrecisionAccess

#Region "NumAlvlPerCard"
    ''' <summary>
    ''' Per-cardholder access level limit, grid range 0 to 32, with a memory recalculation on
    ''' change.
    ''' </summary>
    <Category("Memory Options")>
    <PropertyOrder(48)>
    <DisplayName("Access Levels Per Cardholder")>
    <AdvancedProperty(True)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <Description("The number of access levels (maximum) per cardholder allocated for this controller.")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 32)>
    <PropertyFeel("trackbaredit")>
    Public Property NumAlvlPerCard() As Integer
        Get
            Return msData.NumAlvlPerCard
        End Get
        Set(ByVal value As Integer)
            If msData.NumAlvlPerCard <> value Then
                msData.NumAlvlPerCard = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumALvlPerCard

#Region "NumUserGrps"
    ''' <summary>
    ''' Per-cardholder user group limit, grid range 0 to 8. PropertyOrder 66 places it after the
    ''' other memory options, which use orders 47 to 54.
    ''' </summary>
    <Category("Memory Options")>
    <DisplayName("User groups per Cardholder")>
    <AdvancedProperty(True)>
    <PropertyOrder(66)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <Description("The number of user groups (maximum) per cardholder allocated for this controller.")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 8)>
    <PropertyFeel("trackbaredit")>
    Public Property NumUserGrpsPerCard() As Integer
        Get
            Return msData.NumUserGrpsPerCard
        End Get
        Set(ByVal value As Integer)
            If msData.NumUserGrpsPerCard <> value Then
                msData.NumUserGrpsPerCard = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                CalculateMemoryOptionsSPM()
                mbMemoryResetRequired = True
            End If
        End Set
    End Property
#End Region 'NumGrpsPerCard


#End Region 'Memory Options

#Region "Timezone"

#Region "TZ_Offset"
    ''' <summary>
    ''' Read-only and without a validator. It raises mbDirty, mbDownload and mbAudit but not
    ''' mbMemoryResetRequired, so a time zone change does not call for a memory reset.
    ''' </summary>
    <Category("TimeZone")>
    <DisplayName("GMT Offset")>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <PropertyOrder(25)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property GMT_Offset() As Integer
        Get
            Return msData.GMT_Offset
        End Get
        Set(ByVal value As Integer)
            If msData.GMT_Offset <> value Then
                msData.GMT_Offset = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
#End Region 'TZ_Offset

#Region "TZ_DST_ID"
    ''' <summary>
    ''' Same flags as GMT_Offset and likewise no memory reset.
    ''' </summary>
    <Category("TimeZone")>
    <DisplayName("DST_ID")>
    <[ReadOnly](True)>
    <AdvancedProperty(True)>
    <PropertyOrder(26)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    Public Property DST_ID() As Integer
        Get
            Return msData.DST_ID
        End Get
        Set(ByVal value As Integer)
            If msData.DST_ID <> value Then
                msData.DST_ID = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
#End Region 'TZ_DST_ID


#End Region 'Timezone

#Region "Transaction Limit Trigger"
    ''' <summary>
    ''' A percentage limited to 0 to 100 in the grid. It raises mbMemoryResetRequired but, unlike
    ''' NumTransactions, does not call CalculateMemoryOptionsSPM.
    ''' </summary>
    <Category("Memory Options")>
    <DisplayName("Transaction Limit Trigger")>
    <AdvancedProperty(True)>
    <Description("The percentage of unreported transactions stored at the controller that generates a Transaction Limit event.")>
    <PropertyOrder(52)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 100)>
    <PropertyFeel("trackbaredit")>
    Public Property TransactionLimit() As Integer
        Get
            Return msData.TransactionLimit
        End Get
        Set(ByVal value As Integer)
            If msData.TransactionLimit <> value Then
                msData.TransactionLimit = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
                mbMemoryResetRequired = True
            End If
        End Set
    End Property

#End Region 'Transaction Limit Trigger

#End Region 'General Category

#Region "Timing"


#Region "ConnectionControl"
    ''' <summary>
    ''' Sits under the Timing region but is shown in the "General" category with PropertyOrder 3, so
    ''' it sorts near the top of that group. Values are displayed through the
    ''' EnumDescriptionAttribute type converter.
    ''' </summary>
    <Category("General")>
    <DisplayName("Connection Control")>
    <PropertyOrder(3)>
    <Description("Determines the mode of communication at startup to this controller.")>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <TypeConverter(GetType(EnumDescriptionAttribute))>
    Public Property ConnectionControl() As enumConnectionControl
        Get
            Return msData.ConnectionControl
        End Get
        Set(ByVal value As enumConnectionControl)
            If msData.ConnectionControl <> value Then
                msData.ConnectionControl = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
#End Region 'ConnectionControl

#Region "Retry Count"
    ''' <summary>
    ''' Range 0 to 255 in the grid. It raises mbDirty, mbDownload and mbAudit, with no memory reset.
    ''' </summary>
    <Category("Communication Settings")>
    <DisplayName("Retry Count")>
    <AdvancedProperty(True)>
    <PropertyOrder(14)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 255)>
    <Description("The number of retries before a communications failure is reported.")>
    <PropertyFeel("trackbaredit")>
    Public Property RetryCount() As Integer
        Get
            Return msData.RetryCount
        End Get
        Set(ByVal value As Integer)
            If msData.RetryCount <> value Then
                msData.RetryCount = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property

#End Region 'Retry Count

#Region "Poll Delay"
    ''' <summary>
    ''' Milliseconds, grid range 0 to 25000. Like the other communication settings, it does not
    ''' touch mbMemoryResetRequired.
    ''' </summary>
    <Category("Communication Settings")>
    <DisplayName("Poll Delay (ms)")>
    <AdvancedProperty(True)>
    <PropertyOrder(13)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 25000)>
    <Description("The delay between communication polls in milliseconds.")>
    <PropertyFeel("trackbaredit")>
    Public Property PollDelay() As Integer
        Get
            Return msData.PollDelay
        End Get
        Set(ByVal value As Integer)
            If msData.PollDelay <> value Then
                msData.PollDelay = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
#End Region 'Poll Delay 

#Region "Offline_Timeout"
    ''' <summary>
    ''' Milliseconds, with the same 0 to 25000 range as PollDelay. The two are validated
    ''' independently, so the grid accepts an offline timeout shorter than the poll delay.
    ''' </summary>
    <Category("Communication Settings")>
    <DisplayName("Offline Timeout (ms)")>
    <AdvancedProperty(True)>
    <Description("The amount of time in milliseconds for the controller to consider itself offline with the Host.")>
    <PropertyOrder(15)>
    <PropertyAttributesProviderAttribute("DynamicDisabler")>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 25000)>
    <PropertyFeel("trackbaredit")>
    Public Property Timeout_Offline() As Integer
        Get
            Return msData.Timeout_Offline
        End Get
        Set(ByVal value As Integer)
            If msData.Timeout_Offline <> value Then
                msData.Timeout_Offline = value
                mbDirty = True
                mbDownload = True
                mbAudit = True
            End If
        End Set
    End Property
#End Region 'Offline_Timeout 

#End Region 'Timing


#End Region 'Properties

End Class
