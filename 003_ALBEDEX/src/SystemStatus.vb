' Collects a snapshot of the application server's host into string properties for a property grid:
' time, culture, disk, memory, OS and .NET versions, network identity, performance counters and,
' optionally, database statistics. InitializeSystemStatus is the entry point that gathers these
' values. Each step runs in its own Try block, so a failing source leaves a fallback text or
' Nothing and the remaining steps still run. GetDatabaseInfo must be set before that call, because
' it decides whether any database query runs and, through DynamicDisabler, whether the Database
' category is shown at all. DynamicDisabler also applies advanced-mode visibility and translates
' labels through the shared resource manager.
Imports System.Runtime.InteropServices

''' <summary>
''' Serializable lets an instance be copied or transmitted whole. Every instance field is a String,
''' Boolean or DateTime, while the ResourceManager is Shared and so is not part of an instance's
''' state. The TypeConverter attribute ties the type to the named converter class, which a property
''' grid consults when it lists properties.
''' </summary>
<System.Serializable(), System.ComponentModel.TypeConverter(GetType(ZenreRix.PropertiesDeluxeTypeConverter))> _
<ZenreRix.ApplicationDeveloper("Sample Developer", "Example Software Ltd")> _
Public Class SystemStatus

    ''' <summary>
    ''' Default identifier text. The SystemStatusID setter can replace it, and no other member of
    ''' this class reads it.
    ''' </summary>
    Private mSystemStatusID As String = "6ed5399f-52bc-4add-8860-d10d2a86638e"
    ''' <summary>
    ''' Gate set by the caller before InitializeSystemStatus. When it is False, the whole database
    ''' section is skipped and those fields stay Nothing. DynamicDisabler then also hides the
    ''' Database category and the server time.
    ''' </summary>
    Private mbGetDatabaseInfo As Boolean
    ''' <summary>
    ''' Measurements are stored as ready-made display strings that already carry units such as " GB"
    ''' or " MB". Anything that needs the numbers back must parse them.
    ''' </summary>
    Private mDiskSpaceFree, mDiskSpaceUsed, mDiskSpaceCapacity As String
    Private mServicePack As String
    Private mDotNetVersion As String
    Private mOSVersion, mOSPlatform, mOSFullName As String
    Private mAvailablePhysicalMemory, mAvailableVirtualMemory As String
    Private mTotalPhysicalMemory, mTotalVirtualMemory As String
    Private mWorkingMemory As String
    Private mCardholderCount, mCredentialCount, mMessageTableCount As String
    Private mCurrentCulture As String
    Private mVersionInfo As String
    Private mSQLVersion, mSQLCollation As String
    Private mDatabaseSize, mDatabaseSizeLog As String
    Private mDatabaseLastBackupData As String
    Private mDatabaseLastBackupLog As String
    Private mDatabaseLastArchive As String
    Private mDatabaseVersion As String
    ''' <summary>
    ''' Fixed at construction and exposed only through the read-only DatabaseRequiredVersion, so it
    ''' can be shown next to the value read into mDatabaseVersion.
    ''' </summary>
    Private mDatabaseRequiredVersion As String = "5.2.0.1"
    Private mServerIP, mServerNetMask, mComputerName, mDomainName As String
    Private mTotalPhotos, mTotalVideos As String
    Private mPerformanceErrorsSystem As String
    Private mPerformanceSystemUptime As String
    Private mPerformanceFilesOpenedTotal As String
    Private mPerformanceFilesOpen As String
    Private mPerformancePageFaults As String
    Private mPerformancePages As String
    Private mPerformanceFileReadOperations As String
    Private mPerformanceFileWriteOperations As String
    Private mPerformanceProcesses As String
    Private mPerformanceThreads As String
    ''' <summary>
    ''' The only measurement kept as a DateTime rather than text. InitializeSystemStatus stamps it
    ''' with Now at the start of collection.
    ''' </summary>
    Private mCurrentApplicationServerTime As DateTime

    ''' <summary>
    ''' Public so the host can toggle advanced mode. DynamicDisabler copies this value into
    ''' IsBrowsable for every property whose attributes are marked advanced.
    ''' </summary>
    Public mbAdvanced As Boolean

#Region "Declarations and Functions"
    ''' <summary>
    ''' A Declare statement marshals strings as ANSI by default, which matches the A entry point and
    ''' the 128-character ANSI buffer in OSVERSIONINFO. ByRef passes the structure's address so the
    ''' API can fill it in place.
    ''' </summary>
    Private Declare Function GetVersionExA Lib "kernel32" (ByRef lpVersionInformation As OSVERSIONINFO) As Short

    ''' <summary>
    ''' One resource manager is shared by all instances. It looks up the base name
    ''' "ALBEDEX.Res_Strings" in the executing assembly and is used only by TranslateDisplayName.
    ''' </summary>
    Private Shared resources As New Resources.ResourceManager("ALBEDEX.Res_Strings", System.Reflection.Assembly.GetExecutingAssembly())

    ''' <summary>
    ''' Sequential layout keeps the fields in declaration order, so the managed structure lines up
    ''' with the native version-info block that GetVersionExA writes: five 4-byte integers followed
    ''' by the text buffer.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        ''' <summary>
        ''' ByValTStr with SizeConst 128 embeds a fixed 128-character buffer inline in the
        ''' marshalled structure, rather than a pointer. That inline buffer is what makes the size
        ''' written in getServicePack come to 148 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128), VBFixedString(128)> Dim szCSDVersion As String
    End Structure

#End Region

    ''' <summary>
    ''' Browsable(False) keeps this switch out of the grid, while the host sets it in code.
    ''' InitializeSystemStatus and DynamicDisabler both read it, so it has to hold its final value
    ''' before either runs.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property GetDatabaseInfo() As Boolean
        Get
            Return mbGetDatabaseInfo
        End Get
        Set(ByVal value As Boolean)
            mbGetDatabaseInfo = value
        End Set
    End Property


    <System.ComponentModel.ReadOnly(True)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SystemStatusID() As String
        Get
            Return mSystemStatusID
        End Get
        Set(ByVal value As String)
            mSystemStatusID = value
        End Set
    End Property

    ''' <summary>
    ''' The getter works the value out again on every read instead of returning a stored field. It
    ''' refreshes mVersionInfo each time as a side effect.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Assembly Version"), _
       System.ComponentModel.Category("Application Server"), _
       System.ComponentModel.Description("The assembly version of the Application Server service.")> _
    Public ReadOnly Property VersionInfo() As String
        Get
            Try
                ' FullName has the form "Name, Version=a.b.c.d, Culture=..., PublicKeyToken=...".
                ' The parse below assumes the first "=" is the one that follows Version.
                Dim s As String = System.Reflection.Assembly.GetExecutingAssembly.FullName
                Dim i As Integer = InStr(s, "=")
                ' Removing everything up to and including the first "=" turns the example into
                ' "a.b.c.d, Culture=..., PublicKeyToken=...".
                Dim A As String = s.Replace(Left(s, i), "")
                i = InStr(A, ",")
                ' Taking the text before the first comma of the remainder leaves "a.b.c.d". If the
                ' remainder had no comma, i would be 0, Left would throw on a length of -1, and
                ' the Catch below would supply the fallback text.
                mVersionInfo = Left(A, i - 1)
            Catch ex As Exception
                mVersionInfo = "Could not obtain Current Version"
            End Try
            Return mVersionInfo
        End Get
    End Property


    ''' <summary>
    ''' The same attribute pattern is used on each displayed property. ReadOnly(True) stops grid
    ''' edits, even though the setters stay public for InitializeSystemStatus. The provider
    ''' attribute names DynamicDisabler. The DisplayName, Category and Description texts double as
    ''' the resource keys that TranslateDisplayName looks up.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Current Time"), _
       System.ComponentModel.Category("Application Server"), _
       System.ComponentModel.Description("The current time of the Application Server.")> _
    Public Property CurrentApplicationServerTime() As DateTime
        Get
            Return mCurrentApplicationServerTime
        End Get
        Set(ByVal value As DateTime)
            mCurrentApplicationServerTime = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Current Culture"), _
       System.ComponentModel.Category("Application Server"), _
       System.ComponentModel.Description("The current culture setting of the Application Server process.")> _
    Public Property CurrentCulture() As String
        Get
            Return mCurrentCulture
        End Get
        Set(ByVal value As String)
            mCurrentCulture = value
        End Set
    End Property

    ''' <summary>
    ''' DynamicDisabler compares the untranslated category against the literal "Database". Changing
    ''' this category text on any database property would stop that property from following the
    ''' GetDatabaseInfo switch.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("SQL Version"), _
       System.ComponentModel.Category("Database"), _
       System.ComponentModel.Description("The version of SQL server that is being used by the Application Server.")> _
    Public Property SQLVersion() As String
        Get
            Return mSQLVersion
        End Get
        Set(ByVal value As String)
            mSQLVersion = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("SQL Collation"), _
       System.ComponentModel.Category("Database"), _
       System.ComponentModel.Description("The Collation of SQL server database that is being used by the Application Server.")> _
    Public Property SQLCollation() As String
        Get
            Return mSQLCollation
        End Get
        Set(ByVal value As String)
            mSQLCollation = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Last Backup Data"), _
       System.ComponentModel.Category("Database"), _
       System.ComponentModel.Description("The last backup of the data file.")> _
    Public Property LastBackupData() As String
        Get
            Return mDatabaseLastBackupData
        End Get
        Set(ByVal value As String)
            mDatabaseLastBackupData = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
   ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
   System.ComponentModel.DisplayName("Last Backup Log"), _
   System.ComponentModel.Category("Database"), _
   System.ComponentModel.Description("The last backup of the log file.")> _
    Public Property LastBackupLog() As String
        Get
            Return mDatabaseLastBackupLog
        End Get
        Set(ByVal value As String)
            mDatabaseLastBackupLog = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
    ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Last Archive"), _
    System.ComponentModel.Category("Database"), _
    System.ComponentModel.Description("The last archive of the messages table.")> _
    Public Property LastArchive() As String
        Get
            Return mDatabaseLastArchive
        End Get
        Set(ByVal value As String)
            mDatabaseLastArchive = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
System.ComponentModel.DisplayName("Database Size"), _
System.ComponentModel.Category("Database"), _
System.ComponentModel.Description("The size of the main database that is being used by the Application Server.")> _
    Public Property DatabaseSize() As String
        Get
            Return mDatabaseSize
        End Get
        Set(ByVal value As String)
            mDatabaseSize = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
    ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Log Size"), _
    System.ComponentModel.Category("Database"), _
    System.ComponentModel.Description("The size of the log database that is being used by the Application Server.")> _
    Public Property DatabaseSizeLog() As String
        Get
            Return mDatabaseSizeLog
        End Get
        Set(ByVal value As String)
            mDatabaseSizeLog = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
        ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
        System.ComponentModel.DisplayName("Photos"), _
        System.ComponentModel.Category("Database"), _
        System.ComponentModel.Description("The number of cardholder photos in the system.")> _
    Public Property TotalPhotos() As String
        Get
            Return mTotalPhotos
        End Get
        Set(ByVal value As String)
            mTotalPhotos = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Videos"), _
       System.ComponentModel.Category("Database"), _
       System.ComponentModel.Description("The number of video recordings in the system.")> _
    Public Property TotalVideos() As String
        Get
            Return mTotalVideos
        End Get
        Set(ByVal value As String)
            mTotalVideos = value
        End Set
    End Property
    <System.ComponentModel.ReadOnly(True), _
    ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Cardholders"), _
    System.ComponentModel.Category("Database"), _
    System.ComponentModel.Description("The total number of cardholders in the system.")> _
    Public Property CardholderCount() As String
        Get
            Return mCardholderCount
        End Get
        Set(ByVal value As String)
            mCardholderCount = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
  ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
  System.ComponentModel.DisplayName("Credentials"), _
  System.ComponentModel.Category("Database"), _
  System.ComponentModel.Description("The total number of credentials in the system.")> _
    Public Property CredentialCount() As String
        Get
            Return mCredentialCount
        End Get
        Set(ByVal value As String)
            mCredentialCount = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
 ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
 System.ComponentModel.DisplayName("Transactions"), _
 System.ComponentModel.Category("Database"), _
 System.ComponentModel.Description("The total number of transactions stored in the Messages table.")> _
    Public Property MessageTableCount() As String
        Get
            Return mMessageTableCount
        End Get
        Set(ByVal value As String)
            mMessageTableCount = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
   ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
   System.ComponentModel.DisplayName("Database Version"), _
   System.ComponentModel.Category("Database"), _
   System.ComponentModel.Description("The version of the main database that is being used by the Application Server.")> _
    Public Property DatabaseVersion() As String
        Get
            Return mDatabaseVersion
        End Get
        Set(ByVal value As String)
            mDatabaseVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, with no setter, so the grid and callers cannot overwrite the value held in
    ''' mDatabaseRequiredVersion.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True), _
   ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
   System.ComponentModel.DisplayName("Database Version - Required"), _
   System.ComponentModel.Category("Database"), _
   System.ComponentModel.Description("The required version of the main database that is being used by the Application Server.  If this version number does not match the database version, then a database schema update must be performed.")> _
    Public ReadOnly Property DatabaseRequiredVersion() As String
        Get
            Return mDatabaseRequiredVersion
        End Get
    End Property

    ''' <summary>
    ''' Holds Nothing rather than a fallback message if reading drive C fails, because the disk step
    ''' in InitializeSystemStatus has an empty Catch.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Free Space"), _
       System.ComponentModel.Category("Hard Disk"), _
       System.ComponentModel.Description("The amount of free space on the local hard drive.")> _
    Public Property DiskSpaceFree() As String
        Get
            Return mDiskSpaceFree
        End Get
        Set(ByVal value As String)
            mDiskSpaceFree = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Used Space"), _
       System.ComponentModel.Category("Hard Disk"), _
       System.ComponentModel.Description("The amount of used space on the local hard drive.")> _
    Public Property DiskSpaceUsed() As String
        Get
            Return mDiskSpaceUsed
        End Get
        Set(ByVal value As String)
            mDiskSpaceUsed = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Capacity"), _
       System.ComponentModel.Category("Hard Disk"), _
       System.ComponentModel.Description("The capacity of the local hard drive.")> _
    Public Property DiskSpaceCapacity() As String
        Get
            Return mDiskSpaceCapacity
        End Get
        Set(ByVal value As String)
            mDiskSpaceCapacity = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from Environment.WorkingSet, which is the memory of the current process only and not
    ''' of the whole machine.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Working Memory"), _
       System.ComponentModel.Category("Memory"), _
       System.ComponentModel.Description("The amount of memory currently being used by the Application Server.")> _
    Public Property WorkingMemory() As String
        Get
            Return mWorkingMemory
        End Get
        Set(ByVal value As String)
            mWorkingMemory = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Total Virtual Memory"), _
       System.ComponentModel.Category("Memory"), _
       System.ComponentModel.Description("The total amount of virtual memory on the computer where the Application Server is installed.")> _
    Public Property TotalVirtualMemory() As String
        Get
            Return mTotalVirtualMemory
        End Get
        Set(ByVal value As String)
            mTotalVirtualMemory = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Total Physical Memory"), _
       System.ComponentModel.Category("Memory"), _
       System.ComponentModel.Description("The total amount of physical memory on the computer where the Application Server is installed.")> _
    Public Property TotalPhysicalMemory() As String
        Get
            Return mTotalPhysicalMemory
        End Get
        Set(ByVal value As String)
            mTotalPhysicalMemory = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Available Virtual Memory"), _
       System.ComponentModel.Category("Memory"), _
       System.ComponentModel.Description("The available amount of virtual memory on the computer where the Application Server is installed.")> _
    Public Property AvailableVirtualMemory() As String
        Get
            Return mAvailableVirtualMemory
        End Get
        Set(ByVal value As String)
            mAvailableVirtualMemory = value
        End Set
    End Property
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Available Physical Memory"), _
       System.ComponentModel.Category("Memory"), _
       System.ComponentModel.Description("The available amount of physical memory on the computer where the Application Server is installed.")> _
    Public Property AvailablePhysicalMemory() As String
        Get
            Return mAvailablePhysicalMemory
        End Get
        Set(ByVal value As String)
            mAvailablePhysicalMemory = value
        End Set
    End Property


    <System.ComponentModel.ReadOnly(True), _
    ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Version"), _
    System.ComponentModel.Category("Operating System"), _
    System.ComponentModel.Description("The version of the Operating System where the Application Server is installed.")> _
    Public Property OSVersion() As String
        Get
            Return mOSVersion
        End Get
        Set(ByVal value As String)
            mOSVersion = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
    ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Full Name"), _
    System.ComponentModel.Category("Operating System"), _
    System.ComponentModel.Description("The full name of the Operating System where the Application Server is installed.")> _
    Public Property OSFullName() As String
        Get
            Return mOSFullName
        End Get
        Set(ByVal value As String)
            mOSFullName = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
    ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Platform"), _
    System.ComponentModel.Category("Operating System"), _
    System.ComponentModel.Description("The platform of the Operating System where the Application Server is installed.")> _
    Public Property OSPlatform() As String
        Get
            Return mOSPlatform
        End Get
        Set(ByVal value As String)
            mOSPlatform = value
        End Set
    End Property

    ''' <summary>
    ''' InitializeSystemStatus puts the Build number first and the other three parts in brackets.
    ''' Runtime version a.b.c.d appears as "c (a.b.d)".
    ''' </summary>
    <System.ComponentModel.ReadOnly(True), _
    ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Version"), _
    System.ComponentModel.Category("Microsoft .NET"), _
    System.ComponentModel.Description("The core version of .NET that is installed.")> _
    Public Property DotNetVersion() As String
        Get
            Return mDotNetVersion
        End Get
        Set(ByVal value As String)
            mDotNetVersion = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
    ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
    System.ComponentModel.DisplayName("Service Pack"), _
    System.ComponentModel.Category("Microsoft .NET"), _
    System.ComponentModel.Description("The Service Pack of .NET that is installed.")> _
    Public Property ServicePack() As String
        Get
            Return mServicePack
        End Get
        Set(ByVal value As String)
            mServicePack = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Computer Name"), _
       System.ComponentModel.Category("Network"), _
       System.ComponentModel.Description("The computer name where the Application Server is installed.")> _
    Public Property ComputerName() As String
        Get
            Return mComputerName
        End Get
        Set(ByVal value As String)
            mComputerName = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Domain Name"), _
       System.ComponentModel.Category("Network"), _
       System.ComponentModel.Description("The domain name where the Application Server is installed.")> _
    Public Property DomainName() As String
        Get
            Return mDomainName
        End Get
        Set(ByVal value As String)
            mDomainName = value
        End Set
    End Property
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("IP Address"), _
       System.ComponentModel.Category("Network"), _
       System.ComponentModel.Description("The IPV4 address where the Application Server is installed.")> _
    Public Property ServerIP() As String
        Get
            Return mServerIP
        End Get
        Set(ByVal value As String)
            mServerIP = value
        End Set
    End Property
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Netmask"), _
       System.ComponentModel.Category("Network"), _
       System.ComponentModel.Description("The IPV4 netmask where the Application Server is installed.")> _
    Public Property ServerNetMask() As String
        Get
            Return mServerNetMask
        End Get
        Set(ByVal value As String)
            mServerNetMask = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as TimeSpan text, not as a raw number of seconds, even though the description speaks
    ''' of seconds.
    ''' </summary>
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("System Up Time"), _
       System.ComponentModel.Category("Performance"), _
       System.ComponentModel.Description("System Up Time is the elapsed time (in seconds) that the computer has been running since it was last started.  This counter displays the difference between the start time and the current time.")> _
    Public Property PerformanceSystemUptime() As String
        Get
            Return Me.mPerformanceSystemUptime
        End Get
        Set(ByVal value As String)
            Me.mPerformanceSystemUptime = value
        End Set
    End Property
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("System Errors"), _
       System.ComponentModel.Category("Performance"), _
       System.ComponentModel.Description("The number of times an internal Server Error was detected.  Unexpected errors usually indicate a problem with the Server.")> _
    Public Property PerformanceErrorsSystem() As String
        Get
            Return Me.mPerformanceErrorsSystem
        End Get
        Set(ByVal value As String)
            Me.mPerformanceErrorsSystem = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Files Opened Total"), _
       System.ComponentModel.Category("Performance"), _
       System.ComponentModel.Description("The number of successful open attempts performed by the server of behalf of clients.  Useful in determining the amount of file I/O, determining overhead for path-based operations, and for determining the effectiveness of open locks.")> _
    Public Property PerformanceFilesOpenedTotal() As String
        Get
            Return Me.mPerformanceFilesOpenedTotal
        End Get
        Set(ByVal value As String)
            Me.mPerformanceFilesOpenedTotal = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Files Open"), _
       System.ComponentModel.Category("Performance"), _
       System.ComponentModel.Description("The number of files currently opened in the server.  Indicates current server activity.")> _
    Public Property PerformanceFilesOpen() As String
        Get
            Return Me.mPerformanceFilesOpen
        End Get
        Set(ByVal value As String)
            Me.mPerformanceFilesOpen = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Page Faults/sec"), _
       System.ComponentModel.Category("Performance"), _
       System.ComponentModel.Description("Page Faults/sec is the average number of pages faulted per second. It is measured in number of pages faulted per second because only one page is faulted in each fault operation, hence this is also equal to the number of page fault operations. This counter includes both hard faults (those that require disk access) and soft faults (where the faulted page is found elsewhere in physical memory.) Most processors can handle large numbers of soft faults without significant consequence. However, hard faults, which require disk access, can cause significant delays.")> _
    Public Property PerformancePageFaults() As String
        Get
            Return mPerformancePageFaults
        End Get
        Set(ByVal SetValue As String)
            mPerformancePageFaults = SetValue
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Pages/sec"), _
       System.ComponentModel.Category("Performance"), _
       System.ComponentModel.Description("Pages/sec is the rate at which pages are read from or written to disk to resolve hard page faults. This counter is a primary indicator of the kinds of faults that cause system-wide delays.  It is the sum of Memory\\Pages Input/sec and Memory\\Pages Output/sec.  It is counted in numbers of pages, so it can be compared to other counts of pages, such as Memory\\Page Faults/sec, without conversion. It includes pages retrieved to satisfy faults in the file system cache (usually requested by applications) non-cached mapped memory files.")> _
    Public Property PerformancePages() As String
        Get
            Return mPerformancePages
        End Get
        Set(ByVal SetValue As String)
            mPerformancePages = SetValue
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("File Read Operations/sec"), _
       System.ComponentModel.Category("Performance"), _
       System.ComponentModel.Description("File Read Operations/sec is the combined rate of file system read requests to all devices on the computer, including requests to read from the file system cache.  It is measured in numbers of reads.  This counter displays the difference between the values observed in the last two samples, divided by the duration of the sample interval.")> _
    Public Property PerformanceFileReadOperations() As String
        Get
            Return mPerformanceFileReadOperations
        End Get
        Set(ByVal SetValue As String)
            mPerformanceFileReadOperations = SetValue
        End Set
    End Property
    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("File Write Operations/sec"), _
       System.ComponentModel.Category("Performance"), _
       System.ComponentModel.Description("File Write Operations/sec is the combined rate of the file system write requests to all devices on the computer, including requests to write to data in the file system cache.  It is measured in numbers of writes. This counter displays the difference between the values observed in the last two samples, divided by the duration of the sample interval.")> _
    Public Property PerformanceFileWriteOperations() As String
        Get
            Return mPerformanceFileWriteOperations
        End Get
        Set(ByVal SetValue As String)
            mPerformanceFileWriteOperations = SetValue
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Processes"), _
       System.ComponentModel.Category("Performance"), _
       System.ComponentModel.Description("Processes is the number of processes in the computer at the time of data collection. This is an instantaneous count, not an average over the time interval.  Each process represents the running of a program.")> _
    Public Property PerformanceProcesses() As String
        Get
            Return Me.mPerformanceProcesses
        End Get
        Set(ByVal value As String)
            Me.mPerformanceProcesses = value
        End Set
    End Property

    <System.ComponentModel.ReadOnly(True), _
       ZenreRix.PropertyAttributesProviderAttribute("DynamicDisabler"), _
       System.ComponentModel.DisplayName("Threads"), _
       System.ComponentModel.Category("Performance"), _
       System.ComponentModel.Description("Threads is the number of threads in the computer at the time of data collection. This is an instantaneous count, not an average over the time interval.  A thread is the basic executable entity that can execute instructions in a processor.")> _
    Public Property PerformanceThreads() As String
        Get
            Return mPerformanceThreads
        End Get
        Set(ByVal value As String)
            mPerformanceThreads = value
        End Set
    End Property

    ''' <summary>
    ''' Fills every collected property in a fixed order, and some steps depend on earlier ones.
    ''' ComputerName must be set before the IP lookup, and ServerIP before the netmask search. Steps
    ''' with a message in their Catch leave readable "Could not obtain" text. Steps with an empty
    ''' Catch leave the property Nothing. The database block runs only when GetDatabaseInfo is True.
    ''' </summary>
    Public Sub InitializeSystemStatus()

        'System Status properties

        ' Current time of the application server.
        Me.CurrentApplicationServerTime = Now

        ' Current culture setting of the application server.
        Try
            ' EnglishName gives text such as "English (United States)" for the thread's current
            ' culture, not the UI culture.
            Me.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture.EnglishName
        Catch ex As Exception
            Me.CurrentCulture = "Could not obtain Current Culture"
        End Try

        ' Values to use.
        Dim FileStuff As System.IO.DriveInfo

        ' Any failure here, such as drive C not being present, goes to an empty Catch. All three
        ' disk properties then stay Nothing instead of showing a message.
        Try
            ' If the drive is available, display its size and
            ' amount of free space, in bytes.
            ' Assign drive C to drive object.
            FileStuff = My.Computer.FileSystem.GetDriveInfo("C:")
            ' 1073741824 is 1024 cubed, so bytes become binary gigabytes. For example, 1610612736
            ' bytes gives 1.5, formatted as "1.5 GB". The pattern adds thousands separators and at
            ' most two decimals.
            Me.DiskSpaceCapacity = Format(FileStuff.TotalSize / 1073741824, "###,###,###.##") & " GB"
            ' AvailableFreeSpace is the space open to the current user, which can be less than the
            ' drive's total free space when quotas apply.
            Me.DiskSpaceFree = Format(FileStuff.AvailableFreeSpace / 1073741824, "###,###,###.##") & " GB"
            ' Used space is the total size minus TotalFreeSpace, the drive-wide free figure, so
            ' Free and Used can add up to less than Capacity when quotas apply.
            Me.DiskSpaceUsed = Format((FileStuff.TotalSize - FileStuff.TotalFreeSpace) / 1073741824, "###,###,###.##") & " GB"

        Catch ex As Exception

        End Try

        ' .NET Version
        Try
            ' With runtime version a.b.c.d this produces "c (a.b.d)". Build comes first and
            ' Revision is last inside the brackets.
            Me.DotNetVersion = Environment.Version.Build & " (" & Environment.Version.Major & "." & _
                Environment.Version.Minor & "." & Environment.Version.Revision & ")"
        Catch ex As Exception
            Me.DotNetVersion = "Could not obtain version"
        End Try

        Try
            ' Working Memory.
            Dim memoryUsed As Long = Environment.WorkingSet
            ' 1.0485760E+06 is 1,048,576, which is 1024 squared, so bytes become binary megabytes.
            ' A working set of 3670016 bytes shows as "3.5 MB". The same divisor is used for the
            ' physical and virtual memory figures below.
            Me.WorkingMemory = Format(memoryUsed / 1.0485760E+06, "###,###,###.##") & " MB"
        Catch ex As Exception
            Me.WorkingMemory = "Could not obtain working memory"
        End Try

        ' Service Pack
        Try
            ' getServicePack reads the OS's CSD version text through GetVersionExA. Despite the
            ' grid category, the value comes from the operating system, not from the .NET runtime.
            Me.ServicePack = getServicePack()
        Catch ex As Exception
            Me.ServicePack = "Could not obtain Service Pack"
        End Try

        ' OS Version
        Try
            ' My.Computer.Info reports the OS version, full name and platform separately. Each
            ' read has its own Try, so one failure does not blank the others.
            Me.OSVersion = My.Computer.Info.OSVersion
        Catch ex As Exception
            Me.OSVersion = "Could not obtain OSVersion"
        End Try

        ' OS FullName
        Try
            Me.OSFullName = My.Computer.Info.OSFullName
        Catch ex As Exception
            Me.OSFullName = "Could not obtain OSFullName"
        End Try

        ' OS Platform
        Try
            Me.OSPlatform = My.Computer.Info.OSPlatform
        Catch ex As Exception
            Me.OSPlatform = "Could not obtain OSPlatform"
        End Try

        ' Total Physical Memory
        Try
            ' The TotalPhysicalMemory property will return the
            ' total physical memory, in bytes.
            Me.TotalPhysicalMemory = Format(My.Computer.Info.TotalPhysicalMemory / 1.0485760E+06, "###,###,###.##") & " MB"
        Catch ex As Exception
            Me.TotalPhysicalMemory = "Could not obtain TotalPhysicalMemory"
        End Try

        ' Available Physical Memory
        Try
            ' Available Physical Memory
            ' The AvailablePhysicalMemory property will return
            ' the available physical memory, in bytes.
            Me.AvailablePhysicalMemory = Format(My.Computer.Info.AvailablePhysicalMemory / 1.0485760E+06, "###,###,###.##") & " MB"
        Catch ex As Exception
            Me.AvailablePhysicalMemory = "Could not obtain AvailablePhysicalMemory"
        End Try

        ' Available Virtual Memory
        Try
            Me.AvailableVirtualMemory = Format(My.Computer.Info.AvailableVirtualMemory / 1.0485760E+06, "###,###,###.##") & " MB"
        Catch ex As Exception
            Me.AvailableVirtualMemory = "Could not obtain AvailableVirtualMemory"
        End Try

        ' Total Virtual Memory
        Try
            ' Total and available virtual memory come from the same My.Computer.Info source and
            ' use the same MB scaling as the physical memory values above.
            Me.TotalVirtualMemory = Format(My.Computer.Info.TotalVirtualMemory / 1.0485760E+06, "###,###,###.##") & " MB"
        Catch ex As Exception
            Me.TotalVirtualMemory = "Could not obtain TotalVirtualMemory"
        End Try

        ' Computer Name
        Try
            ' This value feeds the DNS lookup just below. If it falls back to the "Could not
            ' obtain" text, resolving that text fails and ServerIP gets its own fallback message.
            Me.ComputerName = System.Windows.Forms.SystemInformation.ComputerName
        Catch ex As Exception
            Me.ComputerName = "Could not obtain Computer Name"
        End Try

        ' Domain Name.
        Try
            Me.DomainName = System.Windows.Forms.SystemInformation.UserDomainName
        Catch ex As Exception
            Me.DomainName = "Could not obtain Domain Name"
        End Try

        ' Get IPV4 address of the Server. 
        Try
            ' Tracks whether a usable address was found, so the computer name can stand in when
            ' DNS returns only IPv6 or loopback entries.
            Dim bResolvedIP As Boolean = False
            ' Resolves the machine's own name and checks the returned addresses in the order DNS
            ' gives them. The first non-loopback IPv4 address wins, so on a machine with several
            ' adapters the result depends on that order.
            For Each ip As System.Net.IPAddress In System.Net.Dns.GetHostEntry(Me.ComputerName).AddressList
                If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then ' not IPV6
                    If System.Net.IPAddress.IsLoopback(ip) = False Then
                        If IsIpAddressValid(ip.ToString()) Then
                            Me.ServerIP = ip.ToString() ' only need one
                            bResolvedIP = True
                            Exit For
                        End If
                    End If
                End If
            Next
            If bResolvedIP = False Then
                ' With no usable IPv4 address, ServerIP holds the machine name instead. The
                ' netmask search below then finds no matching address.
                Me.ServerIP = Me.ComputerName
            End If
        Catch ex As Exception
            Me.ServerIP = "Could not obtain IP Address"
        End Try

        ' Get subnet mask of the server.
        Try
            ' Looks for the interface whose unicast address text equals ServerIP. Loopback
            ' interfaces are skipped, because their mask would never describe the server's
            ' network.
            For Each networkInterface As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                If networkInterface.NetworkInterfaceType = System.Net.NetworkInformation.NetworkInterfaceType.Loopback Then
                    Continue For
                End If

                Dim unicastAddresses As System.Net.NetworkInformation.UnicastIPAddressInformationCollection = networkInterface.GetIPProperties().UnicastAddresses

                For Each unicast As System.Net.NetworkInformation.UnicastIPAddressInformation In unicastAddresses
                    ' Matching is by plain string equality with ServerIP. If ServerIP holds a
                    ' machine name or fallback text, nothing matches and ServerNetMask stays
                    ' Nothing with no message.
                    If Me.ServerIP = unicast.Address.ToString() Then ' this is the right one
                        Me.ServerNetMask = unicast.IPv4Mask.ToString()
                        ' Exit For leaves only the inner address loop. The outer interface loop
                        ' keeps going, so a later interface carrying the same address would
                        ' overwrite the mask.
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            Me.ServerNetMask = "Could not obtain Server Net Mask"
        End Try

        'Performance Viewer Settings
        'System Status Bar
        ' Update System Up Time
        Try
            ' Each counter is opened, sampled and disposed by its Using block. The first NextValue
            ' call primes the counter, because calculated counters return 0 on their first sample.
            ' Only the second reading is kept.
            Using pcUp As New PerformanceCounter("System", "System Up Time")
                pcUp.NextValue()
                Dim strHelpText As String = pcUp.CounterHelp
                ' NextValue returns seconds as a Single. For example, 90061 seconds becomes
                ' "1.01:01:01", meaning 1 day, 1 hour, 1 minute and 1 second.
                Me.PerformanceSystemUptime = System.TimeSpan.FromSeconds(pcUp.NextValue()).ToString
            End Using
        Catch ex As Exception
        End Try
        ' Update Processes count
        Try
            Using pcProcess As New PerformanceCounter("System", "Processes")
                pcProcess.NextValue()
                ' Processes and Threads are instantaneous counts, so only the second sample is
                ' stored. Single.ToString formats it with the current culture.
                Me.PerformanceProcesses = pcProcess.NextValue().ToString
            End Using
        Catch ex As Exception
        End Try
        ' Update File Read Operations/sec indicator
        Try
            ' For per-second counters, the second sample is a rate over the very short gap between
            ' the two back-to-back NextValue calls. It is not an average over a longer interval.
            Using pcRead As New PerformanceCounter("System", "File Read Operations/sec")
                pcRead.NextValue()
                Me.PerformanceFileReadOperations = pcRead.NextValue().ToString
            End Using
        Catch ex As Exception
        End Try
        ' Update File Write Operations/sec indicator
        Try
            Using pcWrite As New PerformanceCounter("System", "File Write Operations/sec")
                pcWrite.NextValue()
                Me.PerformanceFileWriteOperations = pcWrite.NextValue().ToString
            End Using
        Catch ex As Exception
        End Try
        ' Update Threads count
        Try
            Using pcThreads As New PerformanceCounter("System", "Threads")
                pcThreads.NextValue()
                Me.PerformanceThreads = pcThreads.NextValue().ToString
            End Using
        Catch ex As Exception
        End Try

        'Performance Viewer - Server
        ' Update Files Open
        Try
            ' These counters come from the "Server" category, which exists only when that Windows
            ' service's counters are installed. When they are missing, the constructor throws and
            ' the empty Catch leaves the property Nothing.
            Using pcOpen As New PerformanceCounter("Server", "Files Open")
                pcOpen.NextValue()
                Me.PerformanceFilesOpen = pcOpen.NextValue().ToString
            End Using
        Catch ex As Exception
        End Try
        ' Update Files Opened Total
        Try
            Using pcTotal As New PerformanceCounter("Server", "Files Opened Total")
                pcTotal.NextValue()
                Me.PerformanceFilesOpenedTotal = pcTotal.NextValue().ToString
            End Using
        Catch ex As Exception

        End Try
        ' Update Server Errors
        Try
            ' The category is "Server" and the counter is "Errors System". A misspelled name
            ' throws inside the Try and leaves PerformanceErrorsSystem Nothing without any
            ' message.
            Using pcError As New PerformanceCounter("Server", "Errors System")
                pcError.NextValue()
                Me.PerformanceErrorsSystem = pcError.NextValue().ToString
            End Using
        Catch ex As Exception
        End Try

        'Performance Viewer - Memory
        ' Update Page Faults/sec Value
        Try
            ' Memory counters follow the same prime-then-read pattern, so the stored rate covers
            ' only the gap between the two calls.
            Using pcFaults As New PerformanceCounter("Memory", "Page Faults/sec")
                pcFaults.NextValue()
                Me.PerformancePageFaults = pcFaults.NextValue().ToString
            End Using
        Catch ex As Exception

        End Try

        'Performance Viewer - Memory
        Try
            ' Pages/sec uses the same two-sample read as Page Faults/sec, and any failure goes to
            ' an empty Catch.
            Using pcPages As New PerformanceCounter("Memory", "Pages/sec")
                pcPages.NextValue()
                Me.PerformancePages = pcPages.NextValue().ToString
            End Using
        Catch ex As Exception

        End Try

        ' Everything below needs a reachable database, which is why it sits behind the caller-set
        ' switch. Each query creates a fresh DAC, calls execReader with a name and five empty
        ' strings, and reads column 0 of the first row through mdataReader.
        If Me.GetDatabaseInfo = True Then

            Dim DAC As DAC
            ' Database Statistics - Number of cardholders.
            Try
                DAC = New DAC
                DAC.execReader("usp_GetCountCardholders", "", "", "", "", "")
                DAC.mdataReader.Read()
                ' The count is formatted with thousands separators and no decimals, so 1234567
                ' becomes "1,234,567". Any failure, including a result with no rows, is written to
                ' the console, and the property gets a fallback text.
                Me.CardholderCount = Format(DAC.mdataReader(0), "###,###,###")

            Catch ex As Exception
                Me.CardholderCount = "Could not obtain CardholderCount"
                Console.WriteLine(ex.Message)
            End Try

            ' Database Statistics - Number of credentials.
            Try
                DAC = New DAC
                DAC.execReader("usp_GetCountCredentials", "", "", "", "", "")
                DAC.mdataReader.Read()
                Me.CredentialCount = Format(DAC.mdataReader(0), "###,###,###")

            Catch ex As Exception
                Me.CredentialCount = "Could not obtain CredentialCount"
                Console.WriteLine(ex.Message)
            End Try

            ' Database Statistics - Number of messages.
            Try
                DAC = New DAC
                DAC.execReader("usp_GetCountMessages", "", "", "", "", "")
                DAC.mdataReader.Read()
                Me.MessageTableCount = Format(DAC.mdataReader(0), "###,###,###")

            Catch ex As Exception
                Me.MessageTableCount = "Could not obtain MessageTableCount"
                Console.WriteLine(ex.Message)
            End Try

            ' Database Statistics - Number of video clips.
            Try
                DAC = New DAC
                DAC.execReader("usp_GetCountVideoClips", "", "", "", "", "")
                DAC.mdataReader.Read()
                Me.TotalVideos = Format(DAC.mdataReader(0), "###,###,###")

            Catch ex As Exception
                Me.TotalVideos = "Could not obtain TotalVideos"
                Console.WriteLine(ex.Message)
            End Try

            ' File Statistics - Number of photos.
            Me.TotalPhotos = GetNumberOfPhotos()

            ' Database version
            Try
                DAC = New DAC
                DAC.execReader("usp_GetSQLVersion", "", "", "", "", "")
                DAC.mdataReader.Read()
                ' The first column of the first row is stored as plain text, without number
                ' formatting.
                Me.SQLVersion = DAC.mdataReader(0).ToString
            Catch ex As Exception
                Me.SQLVersion = "Could not obtain SQLVersion"
                Console.WriteLine(ex.Message)
            End Try

            ' Database collation
            Try
                DAC = New DAC()
                DAC.execReader("usp_GetSQLCollation", "", "", "", "", "")
                DAC.mdataReader.Read()
                Me.SQLCollation = DAC.mdataReader(0).ToString
            Catch ex As Exception
                Me.SQLCollation = "Could not obtain SQLCollation"
                Console.WriteLine(ex.Message)
            End Try

            ' Mdf and ldf file sizes.
            Try
                DAC = New DAC()
                ' sp_helpfile returns one row per database file, and its fifth column (index 4) is
                ' the size as text such as "8192 KB". The code takes the first row as the data
                ' file and the second row as the log file.
                DAC.execReader("sys.sp_helpfile", "", "", "", "", "")

                DAC.mdataReader.Read()
                ' Val reads only the leading number, so "8192 KB" gives 8192, and dividing by 1024
                ' shows "8 MB". Without Val, the " KB" suffix would break the division.
                Me.DatabaseSize = Format((Val((DAC.mdataReader(4))) / 1024), "###,###,###.##") & " MB"

                ' Moves to the second file row. If only one row exists, reading column 4 throws,
                ' and both size properties are then overwritten with fallback text, including the
                ' data size already set.
                DAC.mdataReader.Read()
                Me.DatabaseSizeLog = Format((Val((DAC.mdataReader(4))) / 1024), "###,###,###.##") & " MB"

            Catch ex As Exception
                Me.DatabaseSize = "Could not obtain DatabaseSize"
                Me.DatabaseSizeLog = "Could not obtain DatabaseSizeLog"
                Console.WriteLine(ex.Message)
            End Try

            ' Last backup.
            Try
                ' "Never" is set before the query on purpose. The Catch below is empty, so a
                ' missing row or a null date leaves "Never" rather than Nothing.
                Me.LastBackupData = "Never"
                Me.LastBackupLog = "Never"

                DAC = New DAC
                DAC.execReader("usp_GetSQLLastBackUp", "", "", "", "", "")
                DAC.mdataReader.Read()
                Me.LastBackupData = DAC.mdataReader.GetDateTime(0).ToString

                ' The procedure returns two result sets, data backup first and log backup second.
                ' NextResult moves to the log set. If the log read fails, the data date already
                ' read is kept.
                DAC.mdataReader.NextResult()
                DAC.mdataReader.Read()
                Me.LastBackupLog = DAC.mdataReader.GetDateTime(0).ToString
            Catch ex As Exception

            End Try

            ' Last Archive
            Try
                ' No query is made here, so LastArchive always shows "Never".
                Me.LastArchive = "Never"
            Catch ex As Exception

            End Try

            ' Database version.
            Try
                DAC = New DAC
                ' Ordering by UpdateTime descending makes the first row the most recently recorded
                ' schema version.
                DAC.execReader("SELECT DatabaseVersion FROM DatabaseVersion ORDER BY UpdateTime DESC", "", "", "", "", "")
                DAC.mdataReader.Read()
                ' The reader's Object value is converted to String implicitly. On failure the
                ' empty Catch leaves DatabaseVersion Nothing, so the grid shows it blank beside
                ' the required version.
                Me.DatabaseVersion = DAC.mdataReader(0)
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns the photo count as text for TotalPhotos. Unlike the other steps, a failure returns
    ''' the exception message itself, so the Photos field then shows that message in place of a
    ''' number.
    ''' </summary>
    Private Function GetNumberOfPhotos() As String

        Dim TotalCount As Long
        ' Reads settings through Utility.AppSettings for the section given to this constructor. A
        ' failure here is outside the Try below and would propagate to InitializeSystemStatus.
        Dim appSettings As New Utility.AppSettings(Utility.AppSettings.Config.Database, "Eclipse Database")

        ' Use the default photo folder if none is set.
        Dim MainPhotoPath As String = appSettings.GetSetting("PhotoPath")
        ' An empty setting is replaced by a Photos folder next to the executing assembly. It is
        ' also saved back, so this read-only status query can change configuration the first time
        ' it runs.
        If MainPhotoPath = "" Then
            MainPhotoPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Photos\"
            appSettings.SaveSetting("PhotoPath", MainPhotoPath)
        End If

        Try
            Dim PhotoDirectory As New System.IO.DirectoryInfo(MainPhotoPath)
            ' GetFiles("*") counts only files directly in the folder, not in subfolders. Every
            ' file counts, whatever its type, so non-image files are included.
            For Each photos As System.IO.FileInfo In PhotoDirectory.GetFiles("*")
                TotalCount += 1
            Next
            Return TotalCount.ToString()
        Catch ex As Exception
            ' A missing folder or denied access ends up here. The message text becomes the
            ' displayed photo count.
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Only reports whether the text parses as an IP address. The parsed value in newAddress is
    ''' discarded.
    ''' </summary>
    Private Function IsIpAddressValid(ByVal Address As String) As Boolean
        Dim newAddress As System.Net.IPAddress = Nothing
        Return System.Net.IPAddress.TryParse(Address, newAddress)
    End Function
    ''' <summary>
    ''' Returns the OS service pack text, or "No Service Pack Installed" when the native buffer
    ''' comes back empty. Any exception from the native call is handled by the caller's Try.
    ''' </summary>
    Private Function getServicePack() As String
        ' Check OS version.
        Dim osinfo As OSVERSIONINFO

        ' Initialize the structure.
        osinfo = New OSVERSIONINFO
        ' 148 is five 4-byte integers (20 bytes) plus the 128-character ANSI buffer. The API
        ' checks this size to decide which structure layout it is being given.
        osinfo.dwOSVersionInfoSize = 148

        ' We need to do this not because we need the
        ' information in osinfo, but because we
        ' have to populate osinfo before we call
        ' GetVersionEx().
        GetVersionExA(osinfo)

        ' Do the real work we came here to do;
        ' get the service pack info.
        If Len(osinfo.szCSDVersion) = 0 Then
            ' There's no service pack, so return
            ' "No service pack installed."
            getServicePack = "No Service Pack Installed"
        Else
            ' Return the name of the service pack.
            getServicePack = osinfo.szCSDVersion
        End If
    End Function

    ''' <summary>
    ''' The provider attribute on each displayed property names this method, and it adjusts the
    ''' attributes object passed in. The order of steps matters. Visibility is decided on the
    ''' untranslated Category, translation then happens only for visible properties, and the
    ''' server-time rule is applied last so it can override the earlier steps.
    ''' </summary>
    Public Sub DynamicDisabler(ByVal attbr As ZenreRix.PropertyAttributes)

        ' Only properties flagged advanced are affected. Their visibility follows the public
        ' mbAdvanced field, whatever state they had before.
        If attbr.IsAdvanced = True Then
            ' when in programmer mode (advanced) use the public advanced mode variable to set advanced
            attbr.IsBrowsable = Me.mbAdvanced
        End If

        ' This runs before translation, so the comparison uses the English category text. A
        ' Database property marked advanced ends up following GetDatabaseInfo, because this
        ' assignment comes after the advanced check.
        Select Case attbr.Category
            Case "Database"
                attbr.IsBrowsable = Me.GetDatabaseInfo
        End Select

        ' translate the displayname and description
        If attbr.IsBrowsable = True Then
            ' All three texts go through the same lookup, which uses the English text as the
            ' resource key. Hidden properties keep their untranslated text, since it is never
            ' shown.
            attbr.DisplayName = TranslateDisplayName(attbr.DisplayName)
            attbr.Description = TranslateDisplayName(attbr.Description)
            attbr.Category = TranslateDisplayName(attbr.Category)
        End If

        ' With the database off, the server time is hidden as well. It may already have been
        ' translated above, which does not matter once it is hidden.
        If Me.GetDatabaseInfo = False Then
            Select Case attbr.Name
                Case "CurrentApplicationServerTime"
                    attbr.IsBrowsable = False
            End Select
        End If

    End Sub


    ''' <summary>
    ''' Uses the untranslated text itself as the resource key. GetString returns Nothing for a
    ''' missing key, and the original text is then returned unchanged. If the resource set itself
    ''' cannot be found, GetString throws instead of returning Nothing.
    ''' </summary>
    Private Function TranslateDisplayName(ByVal stroriginal As String) As String

        Dim strReturned As String = stroriginal

        ' translate the displayname and description
        Dim strTranslated As String = resources.GetString(stroriginal)
        ' A translation that is an empty string still counts as found and is returned, which would
        ' blank the label in the grid.
        If strTranslated Is Nothing = False Then
            Return strTranslated
        End If

        Return strReturned

    End Function

End Class
