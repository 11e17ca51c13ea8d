' Holds one application server's licence: capacities, hardware and option flags, branding strings,
' cloud backup settings and trial data, each a property over a private field with property-grid
' attributes. Most setters only store their value. The rest keep three linked rules. NEUTRON-only
' licensing (EnableGalribexNXTNEUTRON on, AllowNeutronWithOthers off) refuses other hardware and
' pins gateways and cardholders. LowEndPC caps five counts. IsDistributionInterface, while
' AllowNeutronWithOthers is off, clears a set of advanced options that each clear it again when
' turned on. Setters call one another through properties, and every chain stops because the callee
' gets a value that sets off no further calls. The Serializable attribute suits the runtime's
' field-based formatters, which restore fields without running any setter, so these rules act only
' on assignments made after loading.
Imports System.ComponentModel
''' <summary>
''' Licence settings edited in a property grid. Several setters read or change other fields, so the
''' final state depends on the order in which properties are assigned. For example, suppose
''' EnableGalribexNXTNEUTRON is on and AllowNeutronWithOthers is off. A hardware flag set to True
''' after that ends up False in its own setter. The same flag set True before NEUTRON is enabled is
''' cleared by the NEUTRON setter instead. No setter throws; a refused value is replaced silently.
''' Counts have only upper caps, so zero and negative values are stored as given.
''' </summary>
<Serializable()> Public Class ServerPermissions
    Implements System.IConvertible

    Public mbAdvanced As Boolean = False

    ''' <summary>
    ''' Read by every NEUTRON test in this class. While it is False and mEnableGalribexNXTNEUTRON is
    ''' True, the hardware setters turn a True into False, and the gateway and cardholder setters
    ''' force 1 and 1000. It also gates IsDistributionInterface: when this is True, turning that
    ''' interface on clears nothing.
    ''' </summary>
    Private mAllowNeutronWithOthers As Boolean
    <Category("Supported Hardware"), DisplayName("NEUTRON Demo"), Description("Enables support for NEUTRON with other hardware.  Should only be used by RSM or Galribex Techincal staff."), DefaultValue(False)> _
   Public Property AllowNeutronWithOthers() As Boolean
        Set(ByVal value As Boolean)
            ' Assigned before the test below, so the clean-up reads the new value. Assigning True,
            ' or assigning False while NEUTRON is off, only stores the flag and changes nothing
            ' else.
            mAllowNeutronWithOthers = value
            ' This is the same clean-up as in EnableGalribexNXTNEUTRON, so NEUTRON-only licensing
            ' is reached whichever of the two is set last. The fields are written directly, so the
            ' other setters' side effects do not run, such as clearing IsDistributionInterface or
            ' applying the low-end caps. One gateway and 1000 cardholders are already below the
            ' low-end caps of 2 and 3000. EnableGalribexPXL160 and EnableGalribexPXL380 are not in
            ' this list and keep their values. Turning this option back on restores none of the
            ' cleared flags or counts.
            If mAllowNeutronWithOthers = False AndAlso mEnableGalribexNXTNEUTRON Then
                mEnableGalribexNXT = False
                mEnableMSCAP = False
                mEnableGalribexNXTMSC = False
                mEnableMSCSCP = False
                mEnableGalribexPXL = False
                mEnableGalribexEntraGuard = False
                mEnableEGSteel = False
                mGatewayCount = 1
                mNumberOfCardholders = 1000
            End If
        End Set
        Get
            Return mAllowNeutronWithOthers
        End Get
    End Property

    ''' <summary>
    ''' Stored exactly as given, Nothing included. No setter in this class reads, checks or derives
    ''' it.
    ''' </summary>
    Private mLicenseKey As String
    <Category("Server"), DisplayName("License Key"), Description("The License Key for this application server.")> _
     Public Property LicenseKey() As String
        Set(ByVal value As String)
            mLicenseKey = value
        End Set
        Get
            Return mLicenseKey
        End Get
    End Property

    ''' <summary>
    ''' Independent of InstallDate and LicenseExpirationDate here. Nothing in this class computes it
    ''' from them, and a negative count is kept as given.
    ''' </summary>
    Private mDaysRemaining As Integer
    <Category("Server"), DisplayName("Days Remaining"), Description("The number of days left in the demo trial period."), DefaultValue(0)> _
    Public Property DaysRemaining() As Integer
        Set(ByVal value As Integer)
            mDaysRemaining = value
        End Set
        Get
            Return mDaysRemaining
        End Get
    End Property

    ''' <summary>
    ''' With no initializer, an unassigned instance holds the default Date value until this setter
    ''' runs. Nothing here compares it with DaysRemaining or CloudBackupLicenseExpirationDate.
    ''' </summary>
    Private mLicenseExpirationDate As Date
    <Category("Server"), DisplayName("License Expiration Date"), Description("The date where the Application Server will refuse all client logins."), DefaultValue(0)> _
    Public Property LicenseExpirationDate() As Date
        Set(ByVal value As Date)
            mLicenseExpirationDate = value
        End Set
        Get
            Return mLicenseExpirationDate
        End Get
    End Property

    ''' <summary>
    ''' Stored on its own. Setting it changes neither DaysRemaining nor either expiration date, and
    ''' none of those setters touches it.
    ''' </summary>
    Private mIsDemo As Boolean
    <Category("Server"), DisplayName("Demo (Trial) Mode"), Description("The Application Server is in demo mode."), DefaultValue(False)> _
    Public Property IsDemo() As Boolean
        Set(ByVal value As Boolean)
            mIsDemo = value
        End Set
        Get
            Return mIsDemo
        End Get
    End Property

    ''' <summary>
    ''' Stored as given. No setter here reads it or derives another date from it.
    ''' </summary>
    Private mInstallDate As Date
    <Category("Server"), DisplayName("Install Date"), Description("The date the Application Server was licensed."), DefaultValue(False)> _
    Public Property InstallDate() As Date
        Set(ByVal value As Date)
            mInstallDate = value
        End Set
        Get
            Return mInstallDate
        End Get
    End Property

    ''' <summary>
    ''' Read directly by the ReaderCount, InputCount, OutputCount, GatewayCount and
    ''' NumberOfCardholders setters. It must already be True when those counts are assigned for
    ''' their caps to apply. Counts assigned earlier are capped once by the LowEndPC setter itself.
    ''' </summary>
    Private mLowEndPC As Boolean
    <Category("Server"), DisplayName("Low End Computer"), Description("Indicates if license should be restricted for performance reasons."), DefaultValue(False)> _
    Public Property LowEndPC() As Boolean
        Set(ByVal value As Boolean)
            ' Written before the caps so that each count setter called below already sees low-end
            ' mode on and applies its own cap as well.
            mLowEndPC = value

            ' Only turning low-end mode on changes counts, and turning it off restores nothing.
            ' Example: ReaderCount 200, then LowEndPC True gives 64, then LowEndPC False leaves
            ' 64.
            If mLowEndPC Then
                ' Each cap assigns through the property, not the field, so any other rule in that
                ' count's setter also runs. A count at or below its cap is left alone, and so are
                ' zero and negative values.
                If ReaderCount > 64 Then
                    ReaderCount = 64
                End If
                ' With 5000 cardholders this assigns 3000. If NEUTRON-only licensing is active,
                ' the setter's own NEUTRON rule turns that 3000 into 1000.
                If NumberOfCardholders > 3000 Then
                    NumberOfCardholders = 3000
                End If
                ' Example: 500 inputs become 384. 384 itself is not above the cap and is left
                ' unchanged.
                If InputCount > 384 Then
                    InputCount = 384
                End If
                If OutputCount > 320 Then
                    OutputCount = 320
                End If
                ' Example: 5 gateways become 2. Because this goes through GatewayCount,
                ' NEUTRON-only licensing would give 1 instead.
                If GatewayCount > 2 Then
                    GatewayCount = 2
                End If
            End If
        End Set
        Get
            Return mLowEndPC
        End Get
    End Property

    ''' <summary>
    ''' Stored as given with no cap. LowEndPC leaves this limit, and every other client limit,
    ''' unchanged, since it caps only readers, inputs, outputs, gateways and cardholders.
    ''' </summary>
    Private mClientCount As Integer
    <Category("Capacities"), DisplayName("Administrative Clients"), Description("The number of simultaneous Administrative Clients allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property ClientCount() As Integer
        Set(ByVal value As Integer)
            mClientCount = value
        End Set
        Get
            Return mClientCount
        End Get
    End Property

    ''' <summary>
    ''' Separate from ClientCount. Neither setter reads the other, so the two limits can be set in
    ''' any order.
    ''' </summary>
    Private mClientCountCentralStation As Integer
    <Category("Capacities"), DisplayName("Central Station Clients"), Description("The number of simultaneous Central Station Clients allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property ClientCountCentralStation() As Integer
        Set(ByVal value As Integer)
            mClientCountCentralStation = value
        End Set
        Get
            Return mClientCountCentralStation
        End Get
    End Property

    ''' <summary>
    ''' Not linked to EnableWebInterface. Enabling that flag leaves this limit as it is, and a zero
    ''' here stays zero.
    ''' </summary>
    Private mWebBrowserClientCount As Integer
    <Category("Capacities"), DisplayName("Web Browser Clients"), Description("The number of simultaneous Web Browser Clients allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property WebBrowserClientCount() As Integer
        Set(ByVal value As Integer)
            mWebBrowserClientCount = value
        End Set
        Get
            Return mWebBrowserClientCount
        End Get
    End Property

    ''' <summary>
    ''' A plain stored limit. Zero matches the DefaultValue(0) attribute, which is the value the
    ''' property grid shows in normal rather than bold type.
    ''' </summary>
    Private mPhotoIdCount As Integer
    <Category("Capacities"), DisplayName("Badging Clients"), Description("The number of simultaneous Badging Clients allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property PhotoIdCount() As Integer
        Set(ByVal value As Integer)
            mPhotoIdCount = value
        End Set
        Get
            Return mPhotoIdCount
        End Get
    End Property

    ''' <summary>
    ''' Stored as given, like the other simultaneous-client limits, with no cap from LowEndPC.
    ''' </summary>
    Private mMapsCount As Integer
    <Category("Capacities"), DisplayName("Mapping Clients"), Description("The number of simultaneous Mapping Clients allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property MapsCount() As Integer
        Set(ByVal value As Integer)
            mMapsCount = value
        End Set
        Get
            Return mMapsCount
        End Get
    End Property

    ''' <summary>
    ''' Separate from EnableGalribexPXL and its PXL160 and PXL380 siblings. Switching those flags
    ''' does not change this count.
    ''' </summary>
    Private mPXLControllersOLD As Integer
    <Category("Capacities"), DisplayName("PXL/Entraguard controllers (Legacy)"), Description("The number of Legacy PXL/Entraguard  controllers from Doors32 allowed to connect to the PXL Gateway Service."), DefaultValue(0)> _
    Public Property PXLControllersOLD() As Integer
        Set(ByVal value As Integer)
            mPXLControllersOLD = value
        End Set
        Get
            Return mPXLControllersOLD
        End Get
    End Property

    ''' <summary>
    ''' Not tied to OptionsViewLiveVideo or OptionsViewRecordedVideo. A nonzero limit here enables
    ''' neither option.
    ''' </summary>
    Private mVideoClientCount As Integer
    <Category("Capacities"), DisplayName("Video Clients"), Description("The number of simultaneous Video Clients allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property VideoClientCount() As Integer
        Set(ByVal value As Integer)
            mVideoClientCount = value
        End Set
        Get
            Return mVideoClientCount
        End Get
    End Property

    ''' <summary>
    ''' Stored on its own. Nothing relates it to VideoCameras or to the video option flags.
    ''' </summary>
    Private mVideoRecordersCount As Integer
    <Category("Capacities"), DisplayName("Video Recording Services"), Description("The number of simultaneous Video Recording Services allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property VideoRecordersCount() As Integer
        Set(ByVal value As Integer)
            mVideoRecordersCount = value
        End Set
        Get
            Return mVideoRecordersCount
        End Get
    End Property

    ''' <summary>
    ''' Each video limit is stored independently. VideoCameras can exceed any multiple of
    ''' VideoRecordersCount without a setter changing either value.
    ''' </summary>
    Private mVideoCameras As Integer
    <Category("Capacities"), DisplayName("Video Cameras"), Description("The maximum number of Video Cameras that can be created by the Application Server."), DefaultValue(0)> _
    Public Property VideoCameras() As Integer
        Set(ByVal value As Integer)
            mVideoCameras = value
        End Set
        Get
            Return mVideoCameras
        End Get
    End Property

    Private mReaderCount As Integer
    <Category("Capacities"), DisplayName("Readers"), Description("The maximum number of Readers that can be created by the Application Server."), DefaultValue(0)> _
    Public Property ReaderCount() As Integer
        Set(ByVal value As Integer)
            ' Stored first, then capped. With low-end mode on, 100 becomes 64 while 50 and -5 stay
            ' as given. EnableGalribexPXL160 assigns 16 through this setter, and no cap changes
            ' that.
            mReaderCount = value
            If mLowEndPC Then
                If mReaderCount > 64 Then
                    mReaderCount = 64
                End If
            End If
        End Set
        Get
            Return mReaderCount
        End Get
    End Property

    ''' <summary>
    ''' Kept apart from ReaderCount. Lowering ReaderCount, the low-end cap included, does not reduce
    ''' this value.
    ''' </summary>
    Private mIngersollRandWAPMCount As Integer
    <Category("Capacities"), DisplayName("Readers - Allegion (AD Series)"), Description("The maximum number of AD-300/AD-400 readers (WAPM) that can be created by the Application Server.  This is a subset of the total reader count."), DefaultValue(0)> _
    Public Property IngersollRandWAPMCount() As Integer
        Set(ByVal value As Integer)
            mIngersollRandWAPMCount = value
        End Set
        Get
            Return mIngersollRandWAPMCount
        End Get
    End Property

    ''' <summary>
    ''' Like the AD series count, it is stored as given. EnableAllegionENGAGE does not set it, so
    ''' turning that flag on leaves a zero here.
    ''' </summary>
    Private mAllegionENGAGECount As Integer
    <Category("Capacities"), DisplayName("Readers - Allegion (ENGAGE)"), Description("The maximum number of ENGAGE readers that can be created by the Application Server.  This is a subset of the total reader count."), DefaultValue(0)> _
    Public Property AllegionENGAGECount() As Integer
        Set(ByVal value As Integer)
            mAllegionENGAGECount = value
        End Set
        Get
            Return mAllegionENGAGECount
        End Get
    End Property

    ''' <summary>
    ''' EnableSimonsVoss does not set this count. A zero here stays zero after the flag is turned
    ''' on.
    ''' </summary>
    Private mSimonsVossCount As Integer
    <Category("Capacities"), DisplayName("Readers - Simons Voss"), Description("The maximum number of Simons Voss readers that can be created by the Application Server.  This is a subset of the total reader count."), DefaultValue(0)> _
    Public Property SimonsVossCount() As Integer
        Set(ByVal value As Integer)
            mSimonsVossCount = value
        End Set
        Get
            Return mSimonsVossCount
        End Get
    End Property

    ''' <summary>
    ''' Not written by EnableDormakabaWIQ. That setter changes only the credential types menu and
    ''' EnableMSCSCP.
    ''' </summary>
    Private mDormakabaWIQCount As Integer
    <Category("Capacities"), DisplayName("Readers - dormakaba (Wi-Q)"), Description("The maximum number of dormakaba Wi-Q readers that can be created by the Application Server.  This is a subset of the total reader count."), DefaultValue(0)> _
    Public Property DormakabaWIQCount() As Integer
        Set(ByVal value As Integer)
            mDormakabaWIQCount = value
        End Set
        Get
            Return mDormakabaWIQCount
        End Get
    End Property

    ''' <summary>
    ''' Independent of IngersollRandWAPMCount. A per-controller value larger than the total is
    ''' stored as given.
    ''' </summary>
    Private mIngersollRandWAPMPerControllerCount As Integer
    <Category("Capacities"), DisplayName("Readers - Allegion (AD series) per Controller"), Description("The maximum number of AD-300/AD-400 readers (WAPM) that can be added to each controller.  This is a subset of the total reader count and total Allegion reader (WAPM) count."), DefaultValue(0)> _
    Public Property IngersollRandWAPMPerControllerCount() As Integer
        Set(ByVal value As Integer)
            mIngersollRandWAPMPerControllerCount = value
        End Set
        Get
            Return mIngersollRandWAPMPerControllerCount
        End Get
    End Property

    ''' <summary>
    ''' Stored alone. AllegionENGAGECount and ReaderCount do not bound it here.
    ''' </summary>
    Private mAllegionENGAGEPerControllerCount As Integer
    <Category("Capacities"), DisplayName("Readers - Allegion (ENGAGE) per Controller"), Description("The maximum number of ENGAGE readers that can be added to each controller.  This is a subset of the total reader count and total Allegion reader (ENGAGE) count."), DefaultValue(0)> _
    Public Property AllegionENGAGEPerControllerCount() As Integer
        Set(ByVal value As Integer)
            mAllegionENGAGEPerControllerCount = value
        End Set
        Get
            Return mAllegionENGAGEPerControllerCount
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as the other per-controller limits: a plain field with no cross-check.
    ''' </summary>
    Private mSimonsVossPerControllerCount As Integer
    <Category("Capacities"), DisplayName("Readers - Simons Voss per Controller"), Description("The maximum number of Simons Voss readers that can be added to each controller.  This is a subset of the total reader count and total Simons Voss count."), DefaultValue(0)> _
    Public Property SimonsVossPerControllerCount() As Integer
        Set(ByVal value As Integer)
            mSimonsVossPerControllerCount = value
        End Set
        Get
            Return mSimonsVossPerControllerCount
        End Get
    End Property

    ''' <summary>
    ''' Stored as given. Zero and negative values pass, as with every count except the five capped
    ''' in low-end mode.
    ''' </summary>
    Private mDormakabaWIQPerControllerCount As Integer
    <Category("Capacities"), DisplayName("Readers - dormakaba (Wi-Q) per Controller"), Description("The maximum number of dormakaba (Wi-Q) readers that can be added to each controller.  This is a subset of the total reader count and total dormakaba count."), DefaultValue(0)> _
    Public Property DormakabaWIQPerControllerCount() As Integer
        Set(ByVal value As Integer)
            mDormakabaWIQPerControllerCount = value
        End Set
        Get
            Return mDormakabaWIQPerControllerCount
        End Get
    End Property

    ''' <summary>
    ''' Linked to EnableAssaAbloySargent only by its display name. Enabling that flag does not set
    ''' this count.
    ''' </summary>
    Private mAssaLockCount As Integer
    <Category("Capacities"), DisplayName("Readers - Sargent Profile Series (VS2)"), Description("The maximum number of Sargent Profile Series (VS2) readers that can be created by the Application Server.  This is a subset of the total reader count."), DefaultValue(0)> _
    Public Property AssaLockCount() As Integer
        Set(ByVal value As Integer)
            mAssaLockCount = value
        End Set
        Get
            Return mAssaLockCount
        End Get
    End Property

    ''' <summary>
    ''' EnableAssaAbloyAperio and EnableAperioNonOEM leave this count unchanged when they switch on
    ''' their dependent options.
    ''' </summary>
    Private mAperioLockCount As Integer
    <Category("Capacities"), DisplayName("Readers - Aperio"), Description("The maximum number of Aperio readers that can be created by the Application Server.  This is a subset of the total reader count."), DefaultValue(0)> _
    Public Property AperioLockCount() As Integer
        Set(ByVal value As Integer)
            mAperioLockCount = value
        End Set
        Get
            Return mAperioLockCount
        End Get
    End Property

    ''' <summary>
    ''' Stored independently of AperioLockCount, so a per-controller value can exceed the total.
    ''' </summary>
    Private mAperioLockPerControllerCount As Integer
    <Category("Capacities"), DisplayName("Readers - Aperio per Controller"), Description("The maximum number of Aperio readers that can be added to each controller.  This is a subset of the total reader count and total Aperio reader count."), DefaultValue(0)> _
    Public Property AperioLockPerControllerCount() As Integer
        Set(ByVal value As Integer)
            mAperioLockPerControllerCount = value
        End Set
        Get
            Return mAperioLockPerControllerCount
        End Get
    End Property

    Private mInputCount As Integer
    <Category("Capacities"), DisplayName("Inputs"), Description("The maximum number of Inputs that can be created by the Application Server."), DefaultValue(0)> _
    Public Property InputCount() As Integer
        Set(ByVal value As Integer)
            ' With low-end mode on, 500 is stored as 384. The input cap is applied only here and
            ' in the LowEndPC setter.
            mInputCount = value
            If mLowEndPC Then
                If mInputCount > 384 Then
                    mInputCount = 384
                End If
            End If
        End Set
        Get
            Return mInputCount
        End Get
    End Property

    Private mOutputCount As Integer
    <Category("Capacities"), DisplayName("Outputs"), Description("The maximum number of Outputs that can be created by the Application Server."), DefaultValue(0)> _
    Public Property OutputCount() As Integer
        Set(ByVal value As Integer)
            ' Example: 400 with low-end mode on is stored as 320. 320 passes unchanged, and so
            ' does any value while low-end mode is off.
            mOutputCount = value
            If mLowEndPC Then
                If mOutputCount > 320 Then
                    mOutputCount = 320
                End If
            End If
        End Set
        Get
            Return mOutputCount
        End Get
    End Property

    Private mGatewayCount As Integer
    <Category("Capacities"), DisplayName("Gateways"), Description("The maximum number of Gateways that can be created by the Application Server."), DefaultValue(0)> _
    Public Property GatewayCount() As Integer
        Set(ByVal value As Integer)
            ' The NEUTRON rule runs before the low-end cap, and the cap can never raise the
            ' result. Value 5 under NEUTRON-only licensing gives 1, and 1 is not above 2. Without
            ' that rule and with low-end mode on, 5 gives 2 and 0 stays 0.
            mGatewayCount = value
            If mEnableGalribexNXTNEUTRON AndAlso Not mAllowNeutronWithOthers Then
                mGatewayCount = 1
            End If

            If mLowEndPC Then
                If mGatewayCount > 2 Then
                    mGatewayCount = 2
                End If
            End If
        End Set
        Get
            Return mGatewayCount
        End Get
    End Property

    Private mNumberOfCardholders As Integer
    <Category("Capacities"), DisplayName("Cardholders"), Description("The maximum number of Cardholders that can be created by the Application Server."), DefaultValue(0)> _
    Public Property NumberOfCardholders() As Integer
        Set(ByVal value As Integer)
            ' Same order as GatewayCount. 5000 gives 1000 under NEUTRON-only licensing, 3000 in
            ' low-end mode otherwise, and 5000 with neither rule active. Under the NEUTRON rule
            ' any value, even 0, becomes 1000.
            mNumberOfCardholders = value
            If mEnableGalribexNXTNEUTRON AndAlso Not mAllowNeutronWithOthers Then
                mNumberOfCardholders = 1000
            End If
            If mLowEndPC Then
                If mNumberOfCardholders > 3000 Then
                    mNumberOfCardholders = 3000
                End If
            End If
        End Set
        Get
            Return mNumberOfCardholders
        End Get
    End Property

    Private mReportCount As Integer
    <Category("Capacities"), DisplayName("Report Clients"), Description("The number of simultaneous Report Clients allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property ReportCount() As Integer
        Set(ByVal value As Integer)
            ' A plain stored limit with no link to any option flag.
            mReportCount = value
        End Set
        Get
            Return mReportCount
        End Get
    End Property

    Private mRollCallCount As Integer
    <Category("Capacities"), DisplayName("Roll Call Clients"), Description("The number of simultaneous Roll Call Clients allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property RollCallCount() As Integer
        Set(ByVal value As Integer)
            ' Separate from OptionsRollCall. Changing the roll-call level does not change this
            ' count, and setting this count does not change the level.
            mRollCallCount = value
        End Set
        Get
            Return mRollCallCount
        End Get
    End Property

    Private mEnrollCount As Integer
    <Category("Capacities"), DisplayName("Enroll Clients"), Description("The number of simultaneous Enroll Clients allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property EnrollCount() As Integer
        Set(ByVal value As Integer)
            ' Stored as given. No enrolment option in this class reads it.
            mEnrollCount = value
        End Set
        Get
            Return mEnrollCount
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue(8) only tells the property grid which value to show unbolded and to restore on
    ''' Reset. The field itself starts at 0. Nothing here ties it to EnableGalribexNXTNEUTRON or
    ''' GatewayCount.
    ''' </summary>
    Private mNXTNEUTRONPerGatewayCount As Integer
    <Category("Capacities"), DisplayName("NXT-NEUTRON"), Description("The number of NXT-NEUTRON controllers allowed to connect to a NXT-NEUTRON Gateway."), DefaultValue(8)> _
    Public Property NXTNEUTRONPerGatewayCount() As Integer
        Set(ByVal value As Integer)
            mNXTNEUTRONPerGatewayCount = value
        End Set
        Get
            Return mNXTNEUTRONPerGatewayCount
        End Get
    End Property

    ''' <summary>
    ''' Together with mAllowNeutronWithOthers it decides NEUTRON-only licensing. The gateway,
    ''' cardholder and most hardware setters test that condition before keeping what they were
    ''' given.
    ''' </summary>
    Private mEnableGalribexNXTNEUTRON As Boolean
    <Category("Supported Hardware"), DisplayName("Galribex Systems - NXT-NEUTRON"), Description("Enables support for the NXT-NEUTRON Controllers manufactured by Galribex Systems."), DefaultValue(False)> _
   Public Property EnableGalribexNXTNEUTRON() As Boolean
        Set(ByVal value As Boolean)
            ' Written before the test so the clean-up sees the new value. Setting False skips the
            ' block, so hardware flags cleared earlier stay False and the counts stay at 1 and
            ' 1000.
            mEnableGalribexNXTNEUTRON = value
            ' Example: with 8 gateways and 5000 cardholders, enabling NEUTRON here leaves 1 and
            ' 1000. Assigning 8 gateways afterwards through GatewayCount still gives 1, because
            ' that setter repeats the rule.
            If mAllowNeutronWithOthers = False AndAlso mEnableGalribexNXTNEUTRON Then
                mEnableGalribexNXT = False
                mEnableMSCAP = False
                mEnableGalribexNXTMSC = False
                mEnableMSCSCP = False
                mEnableGalribexPXL = False
                mEnableGalribexEntraGuard = False
                mEnableEGSteel = False
                mGatewayCount = 1
                mNumberOfCardholders = 1000
            End If
        End Set
        Get
            Return mEnableGalribexNXTNEUTRON
        End Get
    End Property

    ''' <summary>
    ''' Also switched on by EnableDormakabaWIQ and off by IsDistributionInterface, both through this
    ''' property.
    ''' </summary>
    Private mEnableMSCSCP As Boolean
    <Category("Supported Hardware"), DisplayName("Mercury Security - SCP Series"), Description("Enables support for the SCP Series hardware manufactured by Mercury Security Corporation."), DefaultValue(False)> _
    Public Property EnableMSCSCP() As Boolean
        Set(ByVal value As Boolean)
            mEnableMSCSCP = value
            ' The refusal runs before the distribution check. A True refused under NEUTRON-only
            ' licensing is already False when the check below runs, so it leaves
            ' IsDistributionInterface as it was.
            If mEnableGalribexNXTNEUTRON AndAlso Not mAllowNeutronWithOthers Then
                mEnableMSCSCP = False
            End If
            ' IsDistributionInterface = False finishes at once, because its clean-up runs only for
            ' True. That ends the calls between these two setters, since IsDistributionInterface
            ' only ever passes False back to this one.
            If mEnableMSCSCP Then
                IsDistributionInterface = False
            End If
        End Set
        Get
            Return mEnableMSCSCP
        End Get
    End Property

    Private mEnableMSCAP As Boolean
    <Category("Supported Hardware"), DisplayName("Mercury Security - AP Series"), Description("Enables support for the AP Series hardware manufactured by Mercury Security Corporation."), DefaultValue(False)> _
    Public Property EnableMSCAP() As Boolean
        Set(ByVal value As Boolean)
            ' Same refusal pattern as the other hardware flags: the value is stored, then
            ' overwritten with False when NEUTRON is on and AllowNeutronWithOthers is off. An
            ' assigned False is always kept.
            mEnableMSCAP = value
            If mEnableGalribexNXTNEUTRON AndAlso Not mAllowNeutronWithOthers Then
                mEnableMSCAP = False
            End If
        End Set
        Get
            Return mEnableMSCAP
        End Get
    End Property

    Private mEnableGalribexNXT As Boolean
    <Category("Supported Hardware"), DisplayName("Galribex Systems - NXT"), Description("Enables support for the NXT Controllers manufactured by Galribex Systems."), DefaultValue(False)> _
    Public Property EnableGalribexNXT() As Boolean
        Set(ByVal value As Boolean)
            ' Example: with NEUTRON on and AllowNeutronWithOthers off, True reads back False.
            ' After AllowNeutronWithOthers is turned on, the same assignment sticks.
            mEnableGalribexNXT = value
            If mEnableGalribexNXTNEUTRON AndAlso Not mAllowNeutronWithOthers Then
                mEnableGalribexNXT = False
            End If
        End Set
        Get
            Return mEnableGalribexNXT
        End Get
    End Property

    Private mEnableGalribexNXTMSC As Boolean
    <Category("Supported Hardware"), DisplayName("Galribex Systems - NXT (MSC)"), Description("Enables support for the NXT Controllers with MSC firmware manufactured by Galribex Systems."), DefaultValue(False)> _
    Public Property EnableGalribexNXTMSC() As Boolean
        Set(ByVal value As Boolean)
            ' The lock-brand and elevator setters assign True through this property. This refusal
            ' is why those callers can end with their own flag True and this one False.
            mEnableGalribexNXTMSC = value
            If mEnableGalribexNXTNEUTRON AndAlso Not mAllowNeutronWithOthers Then
                mEnableGalribexNXTMSC = False
            End If
        End Set
        Get
            Return mEnableGalribexNXTMSC
        End Get
    End Property


    Private mEnableGalribexPXL As Boolean
    <Category("Supported Hardware"), DisplayName("Galribex Systems - PXL 500"), Description("Enables support for the PXL 500 Controllers manufactured by Galribex Systems."), DefaultValue(False)> _
    Public Property EnableGalribexPXL() As Boolean
        Set(ByVal value As Boolean)
            ' Example under NEUTRON-only licensing: with PXL380 True, assigning True first clears
            ' PXL160 and PXL380, then the refusal clears this flag as well, leaving all three
            ' False.
            mEnableGalribexPXL = value
            ' Tests value rather than the field. The sibling setters, called with False, only
            ' store it and call nothing back, so the chain ends there.
            If value Then
                EnableGalribexPXL160 = False
                EnableGalribexPXL380 = False
            End If
            If mEnableGalribexNXTNEUTRON AndAlso Not mAllowNeutronWithOthers Then
                mEnableGalribexPXL = False
            End If
        End Set
        Get
            Return mEnableGalribexPXL
        End Get
    End Property

    Private mEnableGalribexPXL380 As Boolean
    <Category("Supported Hardware"), DisplayName("Galribex Systems - PXL 380"), Description("Enables support for the PXL 380 Controllers manufactured by Galribex Systems."), DefaultValue(False)> _
    Public Property EnableGalribexPXL380() As Boolean
        Set(ByVal value As Boolean)
            ' No NEUTRON refusal applies to this flag, so True is kept under NEUTRON-only
            ' licensing even though EnableGalribexPXL would not be.
            mEnableGalribexPXL380 = value
            If value Then
                ' The siblings are cleared through their setters. PXL's setter, given False,
                ' stores it and passes its NEUTRON test unchanged, and PXL160's setter with False
                ' does nothing more, so neither calls back.
                EnableGalribexPXL160 = False
                EnableGalribexPXL = False
            End If
        End Set
        Get
            Return mEnableGalribexPXL380
        End Get
    End Property

    Private mEnableGalribexPXL160 As Boolean
    <Category("Supported Hardware"), DisplayName("Galribex Systems - PXL 160"), Description("Enables support for the PXL 160 Controllers manufactured by Galribex Systems."), DefaultValue(False)> _
    Public Property EnableGalribexPXL160() As Boolean
        Set(ByVal value As Boolean)
            ' Like PXL380, this flag is not refused under NEUTRON-only licensing.
            mEnableGalribexPXL160 = value
            ' When the three flags are set only through their properties, each True here clears
            ' the other two, so at most one of PXL, PXL380 and PXL160 is True at a time.
            If value Then
                EnableGalribexPXL = False
                EnableGalribexPXL380 = False

                ' These counts are rewritten through their setters even when they were higher:
                ' 5000 cardholders and 200 readers become 1600 and 16. Under NEUTRON-only
                ' licensing cardholders end at 1000. Low-end mode changes neither, as both are
                ' under its caps. Turning the flag off leaves the counts as they are.
                NumberOfCardholders = 1600
                ReaderCount = 16
            End If
        End Set
        Get
            Return mEnableGalribexPXL160
        End Get
    End Property

    Private mEnableGalribexEntraGuard As Boolean
    <Category("Supported Hardware"), DisplayName("Galribex Systems - EntraGuard"), Description("Enables support for the EntraGuard Door Entry manufactured by Galribex Systems."), DefaultValue(False)> _
    Public Property EnableGalribexEntraGuard() As Boolean
        Set(ByVal value As Boolean)
            ' Stored, then refused under NEUTRON-only licensing like the other hardware flags. Not
            ' tied to EnableEnableEGSteel: either can be True without the other.
            mEnableGalribexEntraGuard = value
            If mEnableGalribexNXTNEUTRON AndAlso Not mAllowNeutronWithOthers Then
                mEnableGalribexEntraGuard = False
            End If
        End Set
        Get
            Return mEnableGalribexEntraGuard
        End Get
    End Property

    Private mEnableEGSteel As Boolean
    <Category("Supported Hardware"), DisplayName("Galribex Systems - EntraGuard EG Steel"), Description("Enables support for the EntraGuard Door Entry EG Steel model manufactured by Galribex Systems."), DefaultValue(False)> _
 Public Property EnableEnableEGSteel() As Boolean
        Set(ByVal value As Boolean)
            ' The property name EnableEnableEGSteel differs from its field. The refusal uses the
            ' same NEUTRON test as EntraGuard.
            mEnableEGSteel = value
            If mEnableGalribexNXTNEUTRON AndAlso Not mAllowNeutronWithOthers Then
                mEnableEGSteel = False
            End If
        End Set
        Get
            Return mEnableEGSteel
        End Get
    End Property

    Private mEnableAssaAbloySargent As Boolean
    <Category("Supported Hardware"), DisplayName("Assa Abloy - WiFi/POE"), Description("Enables support for access control hardware manufactured by Assa Abloy.  Supported hardware is the Sargent Profile Series (wifi) VS2."), DefaultValue(False)> _
    Public Property EnableAssaAbloySargent() As Boolean
        Set(ByVal value As Boolean)
            ' Turning this flag off afterwards leaves OptionsEnableCredentialTypes True. Nothing
            ' in this setter switches it back.
            mEnableAssaAbloySargent = value
            ' Only the credential types menu is switched on here. Unlike the other lock brands,
            ' this option does not enable EnableGalribexNXTMSC.
            If mEnableAssaAbloySargent Then
                OptionsEnableCredentialTypes = True
            End If
        End Set
        Get
            Return mEnableAssaAbloySargent
        End Get
    End Property

    Private mEnableAssaAbloyAperio As Boolean
    <Category("Supported Hardware"), DisplayName("Assa Abloy - Aperio"), Description("Enables support for Aperio hardware manufactured by Assa Abloy."), DefaultValue(False)> _
    Public Property EnableAssaAbloyAperio() As Boolean
        Set(ByVal value As Boolean)
            mEnableAssaAbloyAperio = value
            If mEnableAssaAbloyAperio Then
                ' This goes through the property, so under NEUTRON-only licensing
                ' EnableGalribexNXTMSC stays False while this flag stays True. Turning this option
                ' off later leaves EnableGalribexNXTMSC and OptionsEnableCredentialTypes switched
                ' on.
                EnableGalribexNXTMSC = True
                OptionsEnableCredentialTypes = True
            End If
        End Set
        Get
            Return mEnableAssaAbloyAperio
        End Get
    End Property

    Private mEnableAperioNonOEM As Boolean
    <Category("Supported Hardware"), DisplayName("Allow non-Galribex Mercury Aperio Hubs"), Description("This allows other Mercury Aperio hubs (generic or other OEM-specific) to communicate with the Mercury Powered NXT Controllers and Doors.NET software."), DefaultValue(False)> _
    Public Property EnableAperioNonOEM() As Boolean
        Set(ByVal value As Boolean)
            mEnableAperioNonOEM = value
            If mEnableAperioNonOEM Then
                ' As with EnableAssaAbloyAperio, a refused EnableGalribexNXTMSC does not stop this
                ' flag from staying True, and turning this off undoes neither dependent option.
                EnableGalribexNXTMSC = True
                OptionsEnableCredentialTypes = True
            End If
        End Set
        Get
            Return mEnableAperioNonOEM
        End Get
    End Property

    Private mEnableIngersollRand As Boolean
    <Category("Supported Hardware"), DisplayName("Allegion - AD Series"), Description("Enables support for access control hardware manufactured by Allegion (PIM-400 with AD-400 Wireless locks, AD-300 RS-485 locks)."), DefaultValue(False)> _
    Public Property EnableIngersollRand() As Boolean
        Set(ByVal value As Boolean)
            mEnableIngersollRand = value
            If mEnableIngersollRand Then
                ' The credential types menu and EnableGalribexNXTMSC are switched on but never
                ' switched off again from here.
                OptionsEnableCredentialTypes = True
                ' The two assignments share no state, so their order does not matter. The
                ' credential types menu stays on even when the NXT (MSC) flag is refused.
                EnableGalribexNXTMSC = True
            End If
        End Set
        Get
            Return mEnableIngersollRand
        End Get
    End Property

    Private mEnableAllegionENGAGE As Boolean
    <Category("Supported Hardware"), DisplayName("Allegion - ENGAGE"), Description("Enables support for access control hardware manufactured by Allegion (ENGAGE)."), DefaultValue(False)> _
    Public Property EnableAllegionENGAGE() As Boolean
        Set(ByVal value As Boolean)
            mEnableAllegionENGAGE = value
            If mEnableAllegionENGAGE Then
                ' The same dependencies as the AD series apply. EnableGalribexNXTMSC may still end
                ' False under NEUTRON-only licensing.
                OptionsEnableCredentialTypes = True
                EnableGalribexNXTMSC = True
            End If
        End Set
        Get
            Return mEnableAllegionENGAGE
        End Get
    End Property

    Private mEnableSimonsVoss As Boolean
    <Category("Supported Hardware"), DisplayName("Simons Voss"), Description("Enables support for access control hardware manufactured by Simons Voss."), DefaultValue(False)> _
    Public Property EnableSimonsVoss() As Boolean
        Set(ByVal value As Boolean)
            ' Same pair as the Allegion setters. The credential types menu stays on after this
            ' flag is turned off, and under NEUTRON-only licensing EnableGalribexNXTMSC is refused
            ' while this flag stays True.
            mEnableSimonsVoss = value
            If mEnableSimonsVoss Then
                OptionsEnableCredentialTypes = True
                EnableGalribexNXTMSC = True
            End If
        End Set
        Get
            Return mEnableSimonsVoss
        End Get
    End Property

    Private mEnableDormakabaWIQ As Boolean
    <Category("Supported Hardware"), DisplayName("dormakaba Wi-Q"), Description("Enables support for access control hardware manufactured by dormakaba, Wi-Q Technology."), DefaultValue(False)> _
    Public Property EnableDormakabaWIQ() As Boolean
        Set(ByVal value As Boolean)
            ' Unlike the other lock brands, this switches on EnableMSCSCP rather than
            ' EnableGalribexNXTMSC. Through that setter, turning Wi-Q on also turns
            ' IsDistributionInterface off. If NEUTRON-only licensing refuses SCP, the interface
            ' setting is kept.
            mEnableDormakabaWIQ = value
            If mEnableDormakabaWIQ Then
                OptionsEnableCredentialTypes = True
                EnableMSCSCP = True
            End If
        End Set
        Get
            Return mEnableDormakabaWIQ
        End Get
    End Property

    Private mEnableHardwareEncryption As Boolean
    <Category("Supported Hardware"), DisplayName("Hardware Encryption"), Description("Enables configuration for AES-128 bit encryption to hardware that supports encryption."), DefaultValue(False)> _
    Public Property EnableHardwareEncryption() As Boolean
        Set(ByVal value As Boolean)
            ' Stored as given. No hardware flag sets or reads it.
            mEnableHardwareEncryption = value
        End Set
        Get
            Return mEnableHardwareEncryption
        End Get
    End Property

    Private mCloudBackupLicenseExpirationDate As Date
    <Category("Cloud Backup"), DisplayName("Cloud Backup License Expiration Date"), Description("The date when Cloud Backup and Cloud Restore will stop working and customer must renew license."), DefaultValue(0)> _
    Public Property CloudBackupLicenseExpirationDate() As Date
        Set(ByVal value As Date)
            ' Separate from LicenseExpirationDate. The two dates are never compared in this class.
            mCloudBackupLicenseExpirationDate = value
        End Set
        Get
            Return mCloudBackupLicenseExpirationDate
        End Get
    End Property

    Private mCloudBackupMaxBackups As Integer
    <Category("Cloud Backup"), DisplayName("Maximum number of Cloud Backups"), Description("Maximum number of Cloud Backups that can be created and stored."), DefaultValue(0)> _
    Public Property CloudBackupMaxBackups() As Integer
        Set(ByVal value As Integer)
            ' Zero and negative values are stored as given, as with the other counts.
            mCloudBackupMaxBackups = value
        End Set
        Get
            Return mCloudBackupMaxBackups
        End Get
    End Property

    Private mCloudBackupEmailContactPrimary As String
    <Category("Cloud Backup"), DisplayName("Email Contact"), Description("Primary email contact to send notifications related to Cloud Backup."), DefaultValue(0)> _
    Public Property CloudBackupEmailContactPrimary() As String
        Set(ByVal value As String)
            ' Any string, Nothing included, is stored without a format check. The alternate
            ' contact has no link to this one.
            mCloudBackupEmailContactPrimary = value
        End Set
        Get
            Return mCloudBackupEmailContactPrimary
        End Get
    End Property

    Private mCloudBackupEmailContactAlternate As String
    <Category("Cloud Backup"), DisplayName("Email Contact (Alternate)"), Description("Alternate email contact to send notifications related to Cloud Backup."), DefaultValue(0)> _
    Public Property CloudBackupEmailContactAlternate() As String
        Set(ByVal value As String)
            mCloudBackupEmailContactAlternate = value
        End Set
        Get
            Return mCloudBackupEmailContactAlternate
        End Get
    End Property

    Private mCloudBackupS3FolderGUID As String
    <Category("Cloud Backup"), DisplayName("Hidden AWS S3 Folder GUID"), Description("GUID string used to create a unique AWS S3 folder name for each Cloud Backup customer."), DefaultValue(0)> _
    Public Property CloudBackupS3FolderGUID() As String
        Set(ByVal value As String)
            ' Set from outside. This class neither generates the value nor checks its format.
            mCloudBackupS3FolderGUID = value
        End Set
        Get
            Return mCloudBackupS3FolderGUID
        End Get
    End Property

    ''' <summary>
    ''' The values are explicit, so the numbers stay fixed. An unassigned field holds 0, which is
    ''' None.
    ''' </summary>
    Public Enum enumAntiPassback
        None = 0
        Basic = 1
        Advanced = 2
    End Enum
    Private mOptionsAntiPassbackOptions As ServerPermissions.enumAntiPassback
    <Category("Options"), DisplayName("AntiPassback"), Description("Selects the level of AntiPassback."), DefaultValue(enumAntiPassback.None)> _
    Public Property AntiPassback() As ServerPermissions.enumAntiPassback
        Set(ByVal value As ServerPermissions.enumAntiPassback)
            mOptionsAntiPassbackOptions = value
        End Set
        Get
            Return mOptionsAntiPassbackOptions
        End Get
    End Property

    Private mOptionsSendEmailOnEvent As Boolean
    <Category("Options"), DisplayName("Send Email on Event"), Description("Sends an email with string replacement based on an event trigger."), DefaultValue(False)> _
    Public Property OptionsSendEmailOnEvent() As Boolean
        Set(ByVal value As Boolean)
            ' Independent of OptionsSendSMSOnEvent and VideoSendEmail. Each notification flag is
            ' stored alone.
            mOptionsSendEmailOnEvent = value
        End Set
        Get
            Return mOptionsSendEmailOnEvent
        End Get
    End Property

    Private mOptionsEnableTWIC As Boolean
    <Category("Options"), DisplayName("Enable TWIC"), Description("Enables TWIC compliant menus and enrollment."), DefaultValue(False)> _
    Public Property OptionsEnableTWIC() As Boolean
        Set(ByVal value As Boolean)
            ' One of the options IsDistributionInterface clears when turned on. Turning TWIC on
            ' clears that interface in return, so while AllowNeutronWithOthers is off, whichever
            ' is set True last wins. Turning TWIC off leaves the interface as it was.
            mOptionsEnableTWIC = value
            If mOptionsEnableTWIC Then
                IsDistributionInterface = False
            End If
        End Set
        Get
            Return mOptionsEnableTWIC
        End Get
    End Property

    Private mOptionsHardwareGlobalLinkage As Boolean
    <Category("Options"), DisplayName("Hardware Global Linkage"), Description("Allows hardware based triggers and macros across controllers."), DefaultValue(False)> _
    Public Property OptionsHardwareGlobalLinkage() As Boolean
        Set(ByVal value As Boolean)
            ' Same two-way clearing with IsDistributionInterface as TWIC. This side clears the
            ' interface whatever AllowNeutronWithOthers holds.
            mOptionsHardwareGlobalLinkage = value
            If mOptionsHardwareGlobalLinkage Then
                IsDistributionInterface = False
            End If
        End Set
        Get
            Return mOptionsHardwareGlobalLinkage
        End Get
    End Property

    Private mOptionsSendSMSOnEvent As Boolean
    <Category("Options"), DisplayName("Send SMS on Event"), Description("Sends an SMS with string replacement based on an event trigger."), DefaultValue(False)> _
    Public Property OptionsSendSMSOnEvent() As Boolean
        Set(ByVal value As Boolean)
            ' Stored only. Neither IsDistributionInterface nor any hardware flag changes it.
            mOptionsSendSMSOnEvent = value
        End Set
        Get
            Return mOptionsSendSMSOnEvent
        End Get
    End Property

    Private mOptionsEventBasedVideo As Boolean
    <Category("Video Options"), DisplayName("Video Recording on Event"), Description("Enables video recording based on hardware events."), DefaultValue(False)> _
    Public Property OptionsEventBasedVideo() As Boolean
        Set(ByVal value As Boolean)
            ' Stored alone. It does not need OptionsEnableAnalytics or any video count to be set.
            mOptionsEventBasedVideo = value
        End Set
        Get
            Return mOptionsEventBasedVideo
        End Get
    End Property

    Private mOptionsEnableSystemCalendar As Boolean
    <Category("Options"), DisplayName("Enable System Calendar"), Description("Enables the System Calendar for scheduling macros, hardware control, etc."), DefaultValue(False)> _
    Public Property OptionsEnableSystemCalendar() As Boolean
        Set(ByVal value As Boolean)
            ' Neither cleared by IsDistributionInterface nor clearing it.
            mOptionsEnableSystemCalendar = value
        End Set
        Get
            Return mOptionsEnableSystemCalendar
        End Get
    End Property

    Private mOptionsSchindlerElevator As Boolean
    <Category("Optional Services"), DisplayName("Schindler Elevator Interface"), Description("Enables communication with a Schindler ID Elevator system."), DefaultValue(False), Browsable(False)> _
    Public Property OptionsSchindlerElevator() As Boolean
        Set(ByVal value As Boolean)
            ' Browsable(False) hides this property from the property grid, so only code can change
            ' it.
            mOptionsSchindlerElevator = value
        End Set
        Get
            Return mOptionsSchindlerElevator
        End Get
    End Property

    Private mOptionsEnableAnalytics As Boolean
    <Category("Video Options"), DisplayName("Video Recording on Analytics"), Description("Enables video recording based on video analytic events."), DefaultValue(False)> _
    Public Property OptionsEnableAnalytics() As Boolean
        Set(ByVal value As Boolean)
            ' A plain flag. Nothing here relates it to OptionsEventBasedVideo.
            mOptionsEnableAnalytics = value
        End Set
        Get
            Return mOptionsEnableAnalytics
        End Get
    End Property

    Private mOptionsShowAdvancedOptionsOnHardware As Boolean
    <Category("Options"), DisplayName("Advanced Hardware Settings"), Description("Shows advanced hardware options."), DefaultValue(False)> _
    Public Property OptionsShowAdvancedOptionsOnHardware() As Boolean
        Set(ByVal value As Boolean)
            mOptionsShowAdvancedOptionsOnHardware = value
        End Set
        Get
            Return mOptionsShowAdvancedOptionsOnHardware
        End Get
    End Property

    Private mOptionsEnableSitutationManager As Boolean
    <Category("Options"), DisplayName("Enable Advanced Situation Manager"), Description("Enables Advanced Situation Manager toolbar and configuration settings."), DefaultValue(False)> _
    Public Property OptionsEnableSitutationManager() As Boolean
        Set(ByVal value As Boolean)
            ' Turning this on clears IsDistributionInterface, which clears this option in turn
            ' when it is set True while AllowNeutronWithOthers is off.
            mOptionsEnableSitutationManager = value
            If mOptionsEnableSitutationManager Then
                IsDistributionInterface = False
            End If
        End Set
        Get
            Return mOptionsEnableSitutationManager
        End Get
    End Property

    Private mOptionsEnableBiometricTemplateManagement As Boolean
    <Category("Options"), DisplayName("Enable Biometric Template Management"), Description("Enables Biometric templates to be stored at the controller."), DefaultValue(False)> _
    Public Property OptionsEnableBiometricTemplateManagement() As Boolean
        Set(ByVal value As Boolean)
            ' Stored as given, with no dependency on any hardware flag.
            mOptionsEnableBiometricTemplateManagement = value
        End Set
        Get
            Return mOptionsEnableBiometricTemplateManagement
        End Get
    End Property

    Private mOptionsEnableLDAP As Boolean
    <Category("Optional Services"), DisplayName("Enable LDAP interface"), Description("Enables the LDAP/Active Directory interface for synchronizing cardholder information."), DefaultValue(False)> _
    Public Property OptionsEnableLDAP() As Boolean
        Set(ByVal value As Boolean)
            ' Filed under Optional Services, but it clears IsDistributionInterface like the
            ' Options entries that the distribution interface switches off.
            mOptionsEnableLDAP = value
            If mOptionsEnableLDAP Then
                IsDistributionInterface = False
            End If
        End Set
        Get
            Return mOptionsEnableLDAP
        End Get
    End Property

    Private mOptionsEnableNXTExitReader As Boolean
    <Category("Options"), DisplayName("Enable NXT Exit Reader"), Description("Enables the NXT exit reader to be used on NXT(MSC) hardware."), DefaultValue(False)> _
    Public Property OptionsEnableNXTExitReader() As Boolean
        Set(ByVal value As Boolean)
            ' Not linked to EnableGalribexNXT or EnableGalribexNXTMSC. Turning it on enables
            ' neither.
            mOptionsEnableNXTExitReader = value
        End Set
        Get
            Return mOptionsEnableNXTExitReader
        End Get
    End Property

    Private mOptionsEnableTimeAndAttendance As Boolean
    <Category("Optional Services"), DisplayName("Enable Time And Attendance Interface"), Description("Enables the Time and Attendace interface."), DefaultValue(False)> _
    Public Property OptionsEnableTimeAndAttendance() As Boolean
        Set(ByVal value As Boolean)
            ' Stored as given. Unlike the LDAP option, it leaves IsDistributionInterface alone.
            mOptionsEnableTimeAndAttendance = value
        End Set
        Get
            Return mOptionsEnableTimeAndAttendance
        End Get
    End Property

    Private mOptionsEnableAreaControl As Boolean
    <Category("Options"), DisplayName("Enable Area Control"), Description("Enables Area Control."), DefaultValue(False)> _
    Public Property OptionsEnableAreaControl() As Boolean
        Set(ByVal value As Boolean)
            ' Part of the same two-way clearing with IsDistributionInterface. Turning area control
            ' off never turns the interface back on.
            mOptionsEnableAreaControl = value
            If mOptionsEnableAreaControl Then
                IsDistributionInterface = False
            End If
        End Set
        Get
            Return mOptionsEnableAreaControl
        End Get
    End Property

    Private mOptionsEnableLocalLinkage As Boolean
    <Category("Options"), DisplayName("Enable Advanced Local Linkage"), Description("Enables the Advanced Local Linkage option."), DefaultValue(False)> _
    Public Property OptionsEnableLocalLinkage() As Boolean
        Set(ByVal value As Boolean)
            ' Unlike OptionsHardwareGlobalLinkage, this leaves IsDistributionInterface alone.
            mOptionsEnableLocalLinkage = value
        End Set
        Get
            Return mOptionsEnableLocalLinkage
        End Get
    End Property

    ''' <summary>
    ''' Switched on by seven hardware setters and switched off by none of them. A False assigned
    ''' here directly lasts only until one of those flags is next assigned True.
    ''' </summary>
    Private mOptionsEnableCredentialTypes As Boolean
    <Category("Options"), DisplayName("Enable Credential Types Menu"), Description("Enables the Credential Types menu."), DefaultValue(False)> _
    Public Property OptionsEnableCredentialTypes() As Boolean
        Set(ByVal value As Boolean)
            mOptionsEnableCredentialTypes = value
        End Set
        Get
            Return mOptionsEnableCredentialTypes
        End Get
    End Property

    Private mOptionsViewLiveVideo As Boolean
    <Category("Video Options"), DisplayName("View Live Video"), Description("Allows viewing of live video."), DefaultValue(False)> _
    Public Property OptionsViewLiveVideo() As Boolean
        Set(ByVal value As Boolean)
            ' Independent of VideoClientCount and OptionsViewRecordedVideo.
            mOptionsViewLiveVideo = value
        End Set
        Get
            Return mOptionsViewLiveVideo
        End Get
    End Property

    Private mOptionsViewRecordedVideo As Boolean
    <Category("Video Options"), DisplayName("View Recorded Video"), Description("Allows viewing of recorded video."), DefaultValue(False)> _
    Public Property OptionsViewRecordedVideo() As Boolean
        Set(ByVal value As Boolean)
            ' Stored alone. It does not need OptionsViewLiveVideo to be True.
            mOptionsViewRecordedVideo = value
        End Set
        Get
            Return mOptionsViewRecordedVideo
        End Get
    End Property

    Private mOptionsEnableElevatorControl As Boolean
    <Category("Options"), DisplayName("Enable Elevator Control"), Description("Enables elevator control options and menu selections."), DefaultValue(False)> _
    Public Property OptionsEnableElevatorControl() As Boolean
        Set(ByVal value As Boolean)
            ' Not tied to OptionsDestinationDispatch. Choosing a dispatch vendor does not enable
            ' elevator control, and this setter does not change the dispatch setting.
            mOptionsEnableElevatorControl = value
            ' Elevator control switches on EnableGalribexNXTMSC through its setter. Under
            ' NEUTRON-only licensing that flag stays False while this one stays True.
            If mOptionsEnableElevatorControl Then
                EnableGalribexNXTMSC = True
            End If
        End Set
        Get
            Return mOptionsEnableElevatorControl
        End Get
    End Property

    Private mBrandingApplicationTitle As String
    <Category("Branding"), DisplayName("Application Title"), Description("The Title bar text to be displayed in all User Interfaces.")> _
    Public Property BrandingApplicationTitle() As String
        Set(ByVal value As String)
            ' The branding strings are stored as given, Nothing included. No setter in this class
            ' reads them.
            mBrandingApplicationTitle = value
        End Set
        Get
            Return mBrandingApplicationTitle
        End Get
    End Property

    Private mBrandingVideoApplicationTitle As String
    <Category("Branding"), DisplayName("Video Application Title"), Description("The Title bar text to be displayed in the Video Client User Interface.")> _
  Public Property BrandingVideoApplicationTitle() As String
        Set(ByVal value As String)
            mBrandingVideoApplicationTitle = value
        End Set
        Get
            Return mBrandingVideoApplicationTitle
        End Get
    End Property

    Private mBrandingTechSupportURL As String
    <Category("Branding"), DisplayName("Technical Support URL"), Description("The URL for technical support.")> _
    Public Property BrandingTechSupportURL() As String
        Set(ByVal value As String)
            ' Kept as a plain string, with no format check on the address.
            mBrandingTechSupportURL = value
        End Set
        Get
            Return mBrandingTechSupportURL
        End Get
    End Property

    ''' <summary>
    ''' Fixed numbers. None, 0, is what a new instance holds until a logo is assigned.
    ''' </summary>
    Public Enum enumLogo
        None = 0
        Galribex = 1
        ALBEDEX = 2
        BRANEREX = 3
    End Enum
    Private mBrandingApplicationLogo As enumLogo
    <Category("Branding"), DisplayName("Logo"), Description("The logo to be displayed on application orb."), DefaultValue(enumLogo.None)> _
    Public Property BrandingApplicationLogo() As enumLogo
        Set(ByVal value As enumLogo)
            mBrandingApplicationLogo = value
        End Set
        Get
            Return mBrandingApplicationLogo
        End Get
    End Property

    Private mBrandingHelpFileName As String
    <Category("Branding"), DisplayName("Help File Name"), Description("The name of the help file.")> _
    Public Property BrandingHelpFileName() As String
        Set(ByVal value As String)
            ' Stored as given. Nothing here checks that the name refers to an existing file.
            mBrandingHelpFileName = value
        End Set
        Get
            Return mBrandingHelpFileName
        End Get
    End Property

    Private mBrandingApplicationDescription As String
    <Category("Branding"), DisplayName("Application Description"), Description("The description of the application displayed in the about box.")> _
    Public Property BrandingApplicationDescription() As String
        Set(ByVal value As String)
            mBrandingApplicationDescription = value
        End Set
        Get
            Return mBrandingApplicationDescription
        End Get
    End Property

    Private mBrandingApplicationDetails As String
    <Category("Branding"), DisplayName("Application Details"), Description("The details and contact information displayed in the about box.")> _
    Public Property BrandingApplicationDetails() As String
        Set(ByVal value As String)
            mBrandingApplicationDetails = value
        End Set
        Get
            Return mBrandingApplicationDetails
        End Get
    End Property


    ''' <summary>
    ''' Only its own setter acts on this flag. Other setters only ever write False to it through the
    ''' property.
    ''' </summary>
    Private mIsDistributionInterface As Boolean
    <Category("User Interface"), DisplayName("Distribution User Interface"), Description("Simplifies the user interface to Galribex NXT customers only."), DefaultValue(0)> _
  Public Property IsDistributionInterface() As Boolean
        Set(ByVal value As Boolean)
            ' Stored before the clean-up. The setters called below would set this flag back to
            ' False only if they were turned on, and they are all given off-values here, so the
            ' True stored here survives.
            mIsDistributionInterface = value

            ' Gated only by AllowNeutronWithOthers, not by NEUTRON, so with AllowNeutronWithOthers
            ' on, enabling the interface clears nothing. Setting AllowNeutronWithOthers off
            ' afterwards does not rerun this block, but assigning True here again does.
            If mIsDistributionInterface AndAlso Not mAllowNeutronWithOthers Then
                ' EnableMSCSCP, given False, stores it and skips its own distribution check, so
                ' the call does not come back here.
                EnableMSCSCP = False
                OptionsEnableTWIC = False
                OptionsHardwareGlobalLinkage = False
                OptionsEnableSitutationManager = False
                OptionsEnableLDAP = False
                OptionsEnableAreaControl = False
                ' Roll call drops to Basic, not None. Only Advanced conflicts with this interface,
                ' and Basic sets off no call back.
                OptionsRollCall = enumRollCall.Basic
                ' None matches the empty Case, so that setter leaves this interface alone.
                OptionsDestinationDispatch = enumDestinationDispatch.None
                OptionsLP1501Extended = False
            End If
        End Set
        Get
            Return mIsDistributionInterface
        End Get
    End Property

    Private mEnableEasyLobby As Boolean
    <Category("Visitor Management"), DisplayName("Support for EasyLobby"), Description("Allows EasyLobby client to connect to the Application Server.  EasyLobby is licensed separately."), DefaultValue(0)> _
  Public Property EnableEasyLobby() As Boolean
        Set(ByVal value As Boolean)
            ' Independent of EnableCapSure and EnableTekwaveIntegration. Each visitor-management
            ' flag is stored alone.
            mEnableEasyLobby = value
        End Set
        Get
            Return mEnableEasyLobby
        End Get
    End Property

    Private mEnableCapSure As Boolean
    <Category("Visitor Management"), DisplayName("Support for CapSure"), Description("Allows CapSure client to connect to the Application Server.  CapSure is licensed separately."), DefaultValue(0)> _
  Public Property EnableCapSure() As Boolean
        Set(ByVal value As Boolean)
            ' A plain flag. No client limit in this class is tied to it.
            mEnableCapSure = value
        End Set
        Get
            Return mEnableCapSure
        End Get
    End Property

    Private mEnableWebInterface As Boolean
    <Category("Optional Services"), DisplayName("Support for Web Server Interface"), Description("Allows a web service client to connect to the Application Server.  The web service client is a separate application."), DefaultValue(0)> _
  Public Property EnableWebInterface() As Boolean
        Set(ByVal value As Boolean)
            ' Separate from WebBrowserClientCount. Enabling it does not change that limit.
            mEnableWebInterface = value
        End Set
        Get
            Return mEnableWebInterface
        End Get
    End Property

    Private mEnableDoors32DatabaseImportWizard As Boolean
    <Category("Options"), DisplayName("Enable Doors32 Database Import Wizard"), Description("Enables the Doors32 database import wizard.  Does not affect the generic cardholder import utility."), DefaultValue(False)> _
  Public Property OptionsEnableDoors32DatabaseImportWizard() As Boolean
        Set(ByVal value As Boolean)
            ' Separate from PXLControllersOLD and from OptionsEnableDatabaseImportWizard. Each
            ' import wizard flag is stored on its own.
            mEnableDoors32DatabaseImportWizard = value
        End Set
        Get
            Return mEnableDoors32DatabaseImportWizard
        End Get
    End Property

    Private mEnableNXTDatabaseImportWizard As Boolean
    <Category("Options"), DisplayName("Enable NXT Database Import Wizard"), Description("Enables the NXT database import wizard.  Does not affect the generic cardholder import utility."), DefaultValue(False)> _
  Public Property OptionsEnableNXTDatabaseImportWizard() As Boolean
        Set(ByVal value As Boolean)
            mEnableNXTDatabaseImportWizard = value
        End Set
        Get
            Return mEnableNXTDatabaseImportWizard
        End Get
    End Property

    Private mEnableMSCPoweredUpdateTool As Boolean
    <Category("Options"), DisplayName("Enable Mercury Powered Update Wizard"), Description("Enables the Mercury Powered Update Tool.  The tool is required to upgrade NXT controllers with MSC firmware."), DefaultValue(False)> _
  Public Property OptionsEnableMSCPoweredUpdateTool() As Boolean
        Set(ByVal value As Boolean)
            ' Not set by EnableGalribexNXTMSC or by any lock-brand setter. It changes only when
            ' assigned directly.
            mEnableMSCPoweredUpdateTool = value
        End Set
        Get
            Return mEnableMSCPoweredUpdateTool
        End Get
    End Property

    Private mEnableDatabaseImportWizard As Boolean
    <Category("Options"), DisplayName("Enable Database Import Wizards"), Description("Enables the advanced database import wizards.  Does not affect the generic cardholder import utility."), DefaultValue(False)> _
  Public Property OptionsEnableDatabaseImportWizard() As Boolean
        Set(ByVal value As Boolean)
            mEnableDatabaseImportWizard = value
        End Set
        Get
            Return mEnableDatabaseImportWizard
        End Get
    End Property

    Private mVideoSendEmail As Boolean
    <Category("Video Options"), DisplayName("Send Email Attachments"), Description("Allows sending of emails with video or snapshot attachments."), DefaultValue(False)> _
    Public Property VideoSendEmail() As Boolean
        Set(ByVal value As Boolean)
            ' Separate from OptionsSendEmailOnEvent. One flag does not imply the other.
            mVideoSendEmail = value
        End Set
        Get
            Return mVideoSendEmail
        End Get
    End Property

    Private mVideoTakeSnapShot As Boolean
    <Category("Video Options"), DisplayName("Take Snapshots"), Description("Allows creating snapshots from live or recorded video."), DefaultValue(False)> _
    Public Property VideoTakeSnapShot() As Boolean
        Set(ByVal value As Boolean)
            ' Stored as given. It does not depend on OptionsViewRecordedVideo.
            mVideoTakeSnapShot = value
        End Set
        Get
            Return mVideoTakeSnapShot
        End Get
    End Property

    Private mVideoEnableFlagging As Boolean
    <Category("Video Options"), DisplayName("Categorize and Flag"), Description("Allows categorizing and flagging video or snapshots for later review."), DefaultValue(False)> _
    Public Property VideoEnableFlagging() As Boolean
        Set(ByVal value As Boolean)
            ' A plain flag with no link to VideoTakeSnapShot.
            mVideoEnableFlagging = value
        End Set
        Get
            Return mVideoEnableFlagging
        End Get
    End Property


    Private mVideoEnableOverlays As Boolean
    <Category("Video Options"), DisplayName("Enable Text Overlays"), Description("Enables text overlays on video."), DefaultValue(False)> _
   Public Property VideoEnableOverlays() As Boolean
        Set(ByVal value As Boolean)
            mVideoEnableOverlays = value
        End Set
        Get
            Return mVideoEnableOverlays
        End Get
    End Property

    Private mVideoEnableSearch As Boolean
    <Category("Video Options"), DisplayName("Enable Video Search"), Description("Enables advanced video searching."), DefaultValue(False)> _
 Public Property VideoEnableSearch() As Boolean
        Set(ByVal value As Boolean)
            ' Stored alone. VideoCameras and VideoRecordersCount are not read here.
            mVideoEnableSearch = value
        End Set
        Get
            Return mVideoEnableSearch
        End Get
    End Property


    Private mVideoEnableComposites As Boolean
    <Category("Video Options"), DisplayName("Enable Video Composites"), Description("Enables cameras to be grouped into composite views."), DefaultValue(False)> _
 Public Property VideoEnableComposites() As Boolean
        Set(ByVal value As Boolean)
            mVideoEnableComposites = value
        End Set
        Get
            Return mVideoEnableComposites
        End Get
    End Property

    Private mVideoEnableHardwareControl As Boolean
    <Category("Video Options"), DisplayName("Enable Hardware Control"), Description("Enables hardware control directly from live video window."), DefaultValue(False)> _
 Public Property VideoEnableHardwareControl() As Boolean
        Set(ByVal value As Boolean)
            ' Not linked to OptionsViewLiveVideo or to any hardware flag. It can be True while
            ' live viewing is off.
            mVideoEnableHardwareControl = value
        End Set
        Get
            Return mVideoEnableHardwareControl
        End Get
    End Property

    ''' <summary>
    ''' Only Advanced has a side effect, in the OptionsRollCall setter. None and Basic are stored
    ''' without one.
    ''' </summary>
    Public Enum enumRollCall
        None = 0
        Basic = 1
        Advanced = 2
    End Enum
    Private mOptionsRollCall As enumRollCall
    <Category("Options"), _
      DisplayName("Roll Call"), _
      Description("Selects the level of Roll Call."), _
      DefaultValue(enumRollCall.None) > _
Public Property OptionsRollCall() As enumRollCall
        Set(ByVal value As enumRollCall)
            mOptionsRollCall = value
            ' Example: Advanced clears IsDistributionInterface. Basic, which
            ' IsDistributionInterface itself assigns, does not, so that call ends here.
            If mOptionsRollCall = enumRollCall.Advanced Then
                IsDistributionInterface = False
            End If
        End Set
        Get
            Return mOptionsRollCall
        End Get
    End Property

    Private mONSSIClientcount As Integer
    <Category("Capacities"), DisplayName("Video Integration Clients"), Description("The number of simultaneous Video Integration Clients allowed to connect to the Application Server."), DefaultValue(0)> _
    Public Property ONSSIClientcount() As Integer
        Set(ByVal value As Integer)
            ' Counted separately from VideoClientCount. Neither setter reads the other.
            mONSSIClientcount = value
        End Set
        Get
            Return mONSSIClientcount
        End Get
    End Property

    Private mEnableAetheros As Boolean
    <Category("Supported Hardware"), DisplayName("Aetheros Allegion No-Tour"), Description("Allows Aetheros Allegion Integration for No-Tour locksets."), DefaultValue(0)> _
    Public Property EnableAetheros() As Boolean
        Set(ByVal value As Boolean)
            ' Not linked to the Allegion flags or to EnableGalribexNXTMSC. Turning it on changes
            ' no other setting.
            mEnableAetheros = value
        End Set
        Get
            Return mEnableAetheros
        End Get
    End Property

    Private mOptionsLP1501Extended As Boolean
    <Category("Options"), DisplayName("Enable LP1501 Extended"), Description("Enables LP1501 Extended hardware support."), DefaultValue(False)> _
    Public Property OptionsLP1501Extended() As Boolean
        Set(ByVal value As Boolean)
            mOptionsLP1501Extended = value
            ' Turning this on clears IsDistributionInterface, which clears this option in turn
            ' when set True while AllowNeutronWithOthers is off.
            If mOptionsLP1501Extended Then
                IsDistributionInterface = False
            End If
        End Set
        Get
            Return mOptionsLP1501Extended
        End Get
    End Property

    ''' <summary>
    ''' Any value other than None, including a number not named here, takes the Case Else branch
    ''' below.
    ''' </summary>
    Public Enum enumDestinationDispatch
        None = 0
        Otis = 1
        Kone = 2
        ThyssenKrupp = 3
        Mitsubishi = 4
    End Enum
    Private mOptionsDestinationDispatch As enumDestinationDispatch
    <Category("Options"), DisplayName("Destination Dispatch"), Description("Enables Destination Dispatch options and menu selections."), DefaultValue(False)> _
    Public Property OptionsDestinationDispatch() As enumDestinationDispatch
        Set(ByVal value As enumDestinationDispatch)
            mOptionsDestinationDispatch = value
            ' Example: Otis or Kone clears IsDistributionInterface. None stores without side
            ' effects, which IsDistributionInterface relies on when it assigns None.
            Select Case mOptionsDestinationDispatch
                Case enumDestinationDispatch.None
                Case Else
                    IsDistributionInterface = False
            End Select
        End Set
        Get
            Return mOptionsDestinationDispatch
        End Get
    End Property

    Private mEnableBraxosIntegration As Boolean
    <Category("Optional Services"), DisplayName("Support for Braxos Interface"), Description("Allows a Braxos connector service to connect to the Application Server.  The Braxos connector service is a separate application."), DefaultValue(0)> _
    Public Property EnableBraxosIntegration() As Boolean
        Set(ByVal value As Boolean)
            ' Stored as given. No other setting changes when the Braxos connector is allowed.
            mEnableBraxosIntegration = value
        End Set
        Get
            Return mEnableBraxosIntegration
        End Get
    End Property

    Private mEnableTekwaveIntegration As Boolean
    <Category("Visitor Management"), DisplayName("Support for Tekwave"), Description("Allows a Tekwave service to connect to the Application Server.  The Tekwave service is a separate application."), DefaultValue(0)> _
    Public Property EnableTekwaveIntegration() As Boolean
        Set(ByVal value As Boolean)
            ' Filed under Visitor Management beside EasyLobby and CapSure, but stored
            ' independently of both.
            mEnableTekwaveIntegration = value
        End Set
        Get
            Return mEnableTekwaveIntegration
        End Get
    End Property

    Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
    End Function

    Public Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
    End Function

    Public Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
    End Function

    Public Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
    End Function

    Public Function ToDateTime(ByVal provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
    End Function

    Public Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
    End Function

    Public Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
    End Function

    Public Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
    End Function

    Public Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
    End Function

    Public Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
    End Function

    Public Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
    End Function

    Public Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
    End Function

    Public Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
    End Function

    Public Function ToType(ByVal conversionType As Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
    End Function

    Public Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
    End Function

    Public Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
    End Function

    Public Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
    End Function

End Class
