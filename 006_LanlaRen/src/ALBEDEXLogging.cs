/*
 * Routes application log messages to one sink chosen at initialization: the console, a file or a
 * per-component XML file reached by redirecting Console output, the event log, or TracerX loggers.
 * The initializer also stores a bit-flag threshold. Each LogThisMessage-style call first tests
 * levels 1 to 4 against those bits and then switches on the stored sink. The TracerX path resolves
 * a logger name to a slot in a static 35-entry array through GetLevel and FindLogger, then calls
 * the matching level method. StartMethod and StopMethod share a static, lock-guarded list keyed by
 * method name and slot, which holds each TracerX CallEnder between the two calls.
 * InitializeLoggers must run before any TracerX-path call, because it fills the static array that
 * those calls index.
 */
namespace LanlaRen
{
    using System;
    using System.Collections;
    using System.Diagnostics;
    using System.Text;
    using System.ComponentModel;
    using System.IO;
    using TracerX;


    /// <summary>
    /// ALBEDEX Logging class
    /// </summary> 
    public class ALBEDEXLogging
    {

        #region Constructors...

        /// <summary>
        /// Wraps the static m_CallEnders list in a synchronized ArrayList, so each new instance
        /// stores a fresh wrapper of the same shared list in the static field. The lock blocks in
        /// FindCallEnder and StopMethod use that wrapper's SyncRoot.
        /// </summary>
        public ALBEDEXLogging()
        {
            m_SyncCallEnders = ArrayList.Synchronized(m_CallEnders);
        }
        #endregion

        #region enums...

        /// <summary>
        /// Bit flags tested with &amp; by the LogThisMessage family and by InitializeLoggers: 0x01
        /// gates LogLevel1, 0x02 gates LogLevel2, 0x04 gates LogLevel3 and 0x08 gates Diagnostic.
        /// Members without a Description are aliases of earlier values. THRESH_WARNING_DEBUG is
        /// 0x01|0x04 = 0x05, so it passes LogLevel1 and LogLevel3 messages but blocks LogLevel2 and
        /// Diagnostic.
        /// </summary>
        [Flags]
        public enum _ALBEDEXLoggingThresholds
        {
            [Description( "None (No logging)" )]
            enLogNone = 0x00,
            BTN = enLogNone,
            [Description("Log Type 1 Messages")]
            enLogType1 = 0x01,
            ALBEDEXThreshold_Critical = enLogType1,
            ALBEDEXThreshold_Error = enLogType1,
            [Description("Log Type 2 Messages")]
            enLogType2 = 0x02,
            ALBEDEXThreshold_Info = enLogType2,
            THRESH_WARNING_DEBUG = enLogType1 | enLogType3,
            [Description("Log Type 3 Messages")]
            enLogType3 = 0x04,
            /// <summary>
            /// 0x07 sets the three user-message bits but not 0x08, so Diagnostic messages are still
            /// dropped; enLogEverything (0x0F) adds that bit.
            /// </summary>
            [Description("Log All User Messages")]
            enLogAllTypes = 0x07,
            [Description("Log Diagnostic Messages")]
            enLogDiagnostic = 0x08,
            [Description("Log All Messages")]
            enLogEverything = 0x0F,
            VERBOSE = enLogEverything,
            /// <summary>
            /// Unchanged shares none of the four bits the code tests, so InitializeLoggers keeps
            /// the previous binary level. Used as a threshold, it refuses every gated level.
            /// </summary>
            [Description("Leave Threshold Unchanged")]
            Unchanged = 0x50
        };

        /// <summary>
        /// Legacy level scale. The deprecated InitializeLogging turns it into a threshold, and
        /// LogThis turns it into a _ALBEDEXLoggingLevel. enGlsLogFlush means "flush" in LogThis but
        /// falls to the default enLogType1 threshold in InitializeLogging.
        /// </summary>
        public enum _ALBEDEXLoggingLevels
        {
            [Description("No Logging")]
            enGlsLogNone = 0,
            [Description("Minimal Logging")]
            enGlsLogMinimal = 1,
            [Description("Log Verbose")]
            enGlsLogVerbose = 2,
            [Description("Log All")]
            enGlsLogAll = 3,
            [Description("Log Special")]
            enGlsLogSpecial = 4,
            [Description("RESERVED, DO NOT USE")]
            enGlsLogFlush = 5
        }

        /// <summary>
        /// Selects the sink in each switch on m_enWhereToLog. TYPE_TRACERX and THRESH_FILE_TRACERX
        /// are alternate names for enGlsLogTypeSpecial, the TracerX path.
        /// </summary>
        public enum _ALBEDEXLoggingTypes
        {
            [Description("Log to Console Window")]
            enGlsLogTypeConsole = 0,
            [Description("Log to File")]
            enGlsLogTypeFile,
            [Description("Log to Database")]
            enGlsLogTypeDatabase,
            [Description("Log to Event Log")]
            enGlsLogTypeEventLog,
            [Description("Debug Window")]
            enGlsLogTypeDebugWindow,
            [Description("Special Logging")]
            enGlsLogTypeSpecial,
            TYPE_TRACERX = enGlsLogTypeSpecial,
            THRESH_FILE_TRACERX = enGlsLogTypeSpecial
        }

        /// <summary>
        /// Message level passed to the logging calls. Many names share one value, so a switch case
        /// matches by value: the LogLevel1 case also catches WarnCall, DL_WARNING and
        /// THRESH_WARNING. Only values 1 to 4 are tested against the threshold, so FatalError (5)
        /// and ErrorLevel (6) always reach the sink.
        /// </summary>
        public enum _ALBEDEXLoggingLevel
        {
            [Description("Log Type 1")]
            LogLevel1 = 1,
            DL_WARNING = 1,
            THRESH_WARNING = 1,
            [Description("Log Type 2")]
            LogLevel2 = 2,
            DL_INFORMATIONAL = 2,
            ALBEDEXLog_Info = 2,
            eInfo = 2,
            [Description("Log Type 3")]
            LogLevel3 = 3,
            DL_DEBUG = 3,
            THRESH_DEBUG = 3,
            ALBEDEXLog_Debug = 3,
            [Description("Diagnostic Logging")]
            Diagnostic = 4,
            DL_VERBOSE = 4,
            Detailed = 4,
            eTrace = 4,
            Verbose = 4,
            [Description("Fatal Error")]
            FatalError = 5,
            Critical = 5,
            eCritical = 5,
            [Description("Error")]
            ErrorLevel = 6,
            DL_LOGERR = 6,
            THRESH_ERROR = 6,
            ALBEDEXLog_Error = 6,
            [Description("Warning ( same as LogLevel1 )")]
            WarnCall = 1,
            [Description("Info ( same as LogLevel2 )")]
            InfoCall = 2,
            [Description("Debug ( same as LogLevel3 )")]
            DebugCall = 3,
            [Description("Verbose ( same as Diagnostic )")]
            VerboseCall = 4,
            [Description("Fatal ( same as FatalError )")]
            FatalCall = 5,
            [Description("Error ( same as ErrorLevel )")]
            ErrorCall = 6
        }
        #endregion

        #region TracerX Implementation...

        //This is what must be used for multithreaded loggers...
        static Logger[] m_Loggers = new Logger[ 35 ];


        //TO SUPPORT PROGRAM LEVEL LOGGING BY NAME CALL/STOP CALLENDERS WAS CREATED...
        public class MyCallEnder
        {
            /// <summary>
            /// Set by StartMethod from the TracerX ...Call method, then disposed and set back to
            /// null by StopMethod.
            /// </summary>
            public CallEnder m_CallEnder;
            /// <summary>
            /// Name and level together form the key FindCallEnder matches on. m_nLevel holds the
            /// logger slot index from GetLevel, not a message level.
            /// </summary>
            public string    m_sName       = "";
            public int       m_nLevel      = 0;
            public MyCallEnder( string sName, int nLevel )
            {
                m_sName  = sName;
                m_nLevel = nLevel;
            }
        }

        /// <summary>
        /// Static list shared by all instances; the methods reach it only through the synchronized
        /// wrapper m_SyncCallEnders.
        /// </summary>
        static ArrayList m_CallEnders = new ArrayList();

        #endregion

        /// <summary>
        /// Member order is the slot order of m_Loggers as filled in InitializeLoggers:
        /// ExceptionsAndErrors is 0, User1 is 19, User15 is 33 and LAST is 34, the last of the 35
        /// slots. The names after LAST are aliases that share those values.
        /// </summary>
        public enum GalribexLoggers
        { 
            [Description("Exceptions and Errors")]
            ExceptionsAndErrors,
            [Description("Events")]
            Events,
            [Description("Commands")]
            Commands,
            [Description("Status")]
            Status,
            [Description("Program Flow")]
            ProgramFlow,
            [Description("Controller Outgoing")]
            ControllerOut,
            [Description("Controller Incoming")]
            ControllerIn,
            [Description("AppServer Outgoing")]
            AppServerOut,
            [Description("AppServer Incoming")]
            AppServerIn,
            [Description("Database Commands")]
            DatabaseCmds,
            [Description("Cardholders")]
            Cardholders,
            [Description("Time Schedules")]
            TimeSchedules,
            [Description("Readers")]
            Readers,
            [Description("Inputs")]
            Inputs,
            [Description("Outputs")]
            Outputs,
            [Description("Start Up")]
            StartUp,
            [Description("Shut Down")]
            ShutDown,
            [Description("Data COMM")]
            Comm,
            [Description("Settings")]
            Settings,
            [Description("User Definable 1")]
            User1,
            [Description("User Definable 2")]
            User2,
            [Description("User Definable 3")]
            User3,
            [Description("User Definable 4")]
            User4,
            [Description("User Definable 5")]
            User5,
            [Description("User Definable 6")]
            User6,
            [Description("User Definable 7")]
            User7,
            [Description("User Definable 8")]
            User8,
            [Description("User Definable 9")]
            User9,
            [Description("User Definable 10")]
            User10,
            [Description("User Definable 11")]
            User11,
            [Description("User Definable 12")]
            User12,
            [Description("User Definable 13")]
            User13,
            [Description("User Definable 14")]
            User14,
            [Description("User Definable 15")]
            User15,
            /// <summary>
            /// LAST is also the loop bound in InitializeLoggers and FindLogger, so slot 34 lies
            /// outside both loops.
            /// </summary>
            [Description("Last!  Keep at end!")]
            LAST,
            // Names 012 uses for the loggers above.
            GALRIBEX_LOG_DEBUGGING = ExceptionsAndErrors,
            Logger_GalribexLogger = ProgramFlow,
            KDP_Flow = ProgramFlow,
            Logger_All = ProgramFlow,
            LOGGER_DEFAULT = ProgramFlow,
            GALRIBEX_LOG_SERIAL = Comm,
            GALRIBEX_LOG_ALL_SERIAL_OPERATIONS = Comm,
            LOGGER_PXLCOMM = Comm,
            eLog_KDPGenLib = Comm,
            KDP_Log = Comm,
        }

        public enum TracerXLevels
        {
            Fatal = 0, 
            Error = 1, 
            Warning = 2, 
            Info = 3, 
            Debug = 4, 
            Diagnostic = 5
        }

        #region TracerX Almost public Stuff...
        const int m_nProgramLevelErrors     = 0x0C0004;
        const int m_nProgramLevelEvents     = 0x0E0003;
        const int m_nProgramLevelCommands   = 0x0D0002;
        const int m_nProgramLevelStatus     = 0x090001;
        const int m_nProgramLevelFlow = 0x0A0000;
        const int m_nSessionLogLevel   = 0x0D0000;
        const int m_nTimersLogLevel   = 0x0F0000;
        
        #endregion

        #region Member Fields

        /// <summary>
        /// Opened by SendLoggingToFile or SendLoggingToDatabase. Console output is redirected to
        /// m_Stream, which wraps this stream, and Cleanup closes both.
        /// </summary>
        private FileStream         m_FS = null;
        private StreamWriter       m_Stream = null;

        private EventLog           m_elLog = null;

        /// <summary>
        /// The default lets every level through until an initializer replaces it. The
        /// InitializeLogging overload that takes no threshold keeps whatever value is here.
        /// </summary>
        private _ALBEDEXLoggingThresholds   m_enLogThreshold = _ALBEDEXLoggingThresholds.enLogEverything;
        /// <summary>
        /// Sink used before any initialization call.
        /// </summary>
        private _ALBEDEXLoggingTypes        m_enWhereToLog = _ALBEDEXLoggingTypes.enGlsLogTypeDebugWindow;

        private string m_szFile = "AppFile.log";

        /// <summary>
        /// Event-log buffer. The bFlush overloads append each message here with a line break
        /// between them until a flush, and FlushLogFile empties it.
        /// </summary>
        private string m_szRunningLog = "";

        private short  m_shProgress = 0;

        /// <summary>
        /// Default event source and TracerX thread name. InitializeTracerXLogging clears it, so
        /// TracerX messages sent without a thread argument then carry an empty thread name.
        /// </summary>
        private string m_AppComponent = "Doors.NET";
        private string m_EventApplicationLog = "Eclipse System";
        public bool      m_bHex           = true;        //Should binary data be printed hex or ascii?

        /// <summary>
        /// Levels applied to each TracerX logger. InitializeLoggers recomputes the binary value
        /// from the threshold and uses it for text files too; the console, debug and event-log
        /// values stay at these defaults in this class.
        /// </summary>
        TracerX.TraceLevel       m_TraceLevelForFiles   = TracerX.TraceLevel.Verbose;
        TracerX.TraceLevel       m_TraceLevelForBinary  = TracerX.TraceLevel.Verbose;
        TracerX.TraceLevel       m_TraceLevelForConsole = TracerX.TraceLevel.Info;  //Default is 16...
        TracerX.TraceLevel       m_TraceLevelForDebug   = TracerX.TraceLevel.Warn;  //Default is 8...
        TracerX.TraceLevel       m_TraceLevelForEventLog= TracerX.TraceLevel.Off;   //Default is 1...

        /// <summary>
        /// One entry per User1..User15 slot; a non-empty entry marks that slot as taken by a custom
        /// name in FindLogger. The array belongs to the instance, while the slots it fills are in
        /// the static m_Loggers.
        /// </summary>
        string[]         m_CustomLoggerNames    = new string[15];

        #endregion

        #region Members

        /// <summary>
        /// Plain value with no range check. The HandleException overloads pass it as the event-log
        /// category.
        /// </summary>
        public short ProgressPoint
        {
            get
            {
                return m_shProgress;
            }
            set
            {
                this.m_shProgress = value;
            }
        }

        /// <summary>
        /// The LogThisMessage and LogThisMessageWithThread overloads read it on each call, so a
        /// change applies to them at once. The setter does not update the TracerX logger levels
        /// that InitializeLoggers computed from it.
        /// </summary>
        public _ALBEDEXLoggingThresholds LoggingThreshold
        {
            get
            {
                return( m_enLogThreshold );
            }
            
            set
            {
                m_enLogThreshold = value;
            }
        }

        /// <summary>
        /// Setting it only changes which switch case later calls take. It opens no file and creates
        /// no event log, so the fields those sinks use stay as the last initialization left them.
        /// </summary>
        public _ALBEDEXLoggingTypes LoggingType
        {
            get
            {
                return( m_enWhereToLog );
            }
            
            set
            {
                m_enWhereToLog = value;
            }
        }

        #endregion

        #region Initialization
       
        /// <summary>
        /// Shortcut for TracerX-only use. It empties the event group and component, selects the
        /// Special sink, and builds the loggers with the default 20 MB size and 3 archives.
        /// </summary>
        public void InitializeTracerXLogging( _ALBEDEXLoggingThresholds enMessages, string szFile )
        {
            this.m_EventApplicationLog = "";
            this.m_AppComponent = "";
            this.LoggingThreshold = enMessages;
            this.m_enWhereToLog = _ALBEDEXLoggingTypes.enGlsLogTypeSpecial;
            this.m_szFile = szFile;

            InitializeLoggers( szFile, enMessages );
        }

        /// <summary>
        /// Stores every setting before the switch, because the sink helpers read m_szFile,
        /// m_AppComponent and m_EventApplicationLog from the fields. LogSizeMb and LogArchiveCount
        /// reach TracerX only in the Special case; the other sinks ignore them.
        /// </summary>
        public void InitializeLogging( _ALBEDEXLoggingThresholds enMessages, _ALBEDEXLoggingTypes enType, string szFile, string szApplicationGroup, string szComponent, uint LogSizeMb = 20, uint LogArchiveCount = 3)
        {
            this.LoggingThreshold = enMessages;
            this.m_EventApplicationLog = szApplicationGroup;
            this.m_enWhereToLog = enType;
            this.m_szFile = szFile;
            this.m_AppComponent = szComponent;

            switch( this.m_enWhereToLog )
            {
                case _ALBEDEXLoggingTypes.enGlsLogTypeConsole:
                    break;
                // Creates or truncates m_szFile and redirects Console output to it, so later
                // File-mode messages go through Console.WriteLine into that file.
                case _ALBEDEXLoggingTypes.enGlsLogTypeFile:
                    SendLoggingToFile();
                    break;
                // Writes the initializing line to the current Console output, then opens
                // <component>.xml and makes it the Console output.
                case _ALBEDEXLoggingTypes.enGlsLogTypeDatabase:
                    SendLoggingToDatabase( "--- INITIALIZING! ---",
                        _ALBEDEXLoggingLevel.Diagnostic, this.m_AppComponent );
                    break;
                // Registers m_AppComponent as a source under m_EventApplicationLog if it is
                // missing, and creates m_elLog for FlushLogFile.
                case _ALBEDEXLoggingTypes.enGlsLogTypeEventLog:
                    SendLoggingToEventLog();
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeDebugWindow:
                    SendLoggingToDebugWindow( "--- INITIALIZING! ---" );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeSpecial:
                {
                    InitializeLoggers( szFile, enMessages, LogSizeMb, LogArchiveCount );

                    break;
                }
            }
        }

        /// <summary>
        /// Same sink dispatch as the overload above, but LoggingThreshold is left as it is. The
        /// threshold in force (enLogEverything if never set) is the one handed to
        /// InitializeLoggers.
        /// </summary>
        public void InitializeLogging( _ALBEDEXLoggingTypes enType, string szFile, string szApplicationGroup, string szComponent )
        {
            this.m_EventApplicationLog = szApplicationGroup;
            this.m_enWhereToLog = enType;
            this.m_szFile = szFile;
            this.m_AppComponent = szComponent;

            switch( this.m_enWhereToLog )
            {
                case _ALBEDEXLoggingTypes.enGlsLogTypeConsole:
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeFile:
                    SendLoggingToFile();
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeDatabase:
                    SendLoggingToDatabase( "--- INITIALIZING! ---",
                        _ALBEDEXLoggingLevel.Diagnostic, this.m_AppComponent );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeEventLog:
                    SendLoggingToEventLog();
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeDebugWindow:
                    SendLoggingToDebugWindow( "--- INITIALIZING! ---" );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeSpecial:
                    InitializeLoggers( szFile, this.LoggingThreshold );

                    break;
            }
        }
       
        /// <summary>
        /// Initializes all the TracerX Loggers used for the various messages we log...
        /// </summary>
        private void InitializeLoggers( string sFileName, _ALBEDEXLoggingThresholds enLvl, uint LogSizeMb=20, uint LogArchiveCount=3 )
        {
            // TracerX's static file settings are assigned before DefaultBinaryFile.Open, so the
            // file opens with sFileName, the Logs directory, LogArchiveCount archives and the
            // LogSizeMb limit. The StandardData logger's binary level is set to Off.
            Logger.StandardData.BinaryFileTraceLevel = TracerX.TraceLevel.Off;
            Logger.FileLogging.Directory = @"%EXEDIR%\Logs";
            Logger.TextFileLogging.Directory = @"%EXEDIR%\Logs";
            Logger.FileLogging.Name = sFileName;
            Logger.StandardData.BinaryFile.Archives = LogArchiveCount;
            Logger.StandardData.BinaryFile.MaxSizeMb = LogSizeMb;
            Logger.DefaultBinaryFile.Open();

            // Picks the binary and text level from the highest bit set, testing 0x08 first.
            // Example: enLogAllTypes (0x07) lacks 0x08 but has 0x04, giving Debug; 0x01|0x02 =
            // 0x03 gives Info. enLogNone matches no test and keeps the previous value, which is
            // Verbose on a new instance.
            if( (enLvl & _ALBEDEXLoggingThresholds.enLogDiagnostic) > 0 )
                m_TraceLevelForBinary = TracerX.TraceLevel.Verbose;
            else if( (enLvl & _ALBEDEXLoggingThresholds.enLogType3) > 0 )
                m_TraceLevelForBinary = TracerX.TraceLevel.Debug;
            else if( (enLvl & _ALBEDEXLoggingThresholds.enLogType2) > 0 )
                m_TraceLevelForBinary = TracerX.TraceLevel.Info;
            else if( (enLvl & _ALBEDEXLoggingThresholds.enLogType1) > 0 )
                m_TraceLevelForBinary = TracerX.TraceLevel.Warn;

            // Logger.Current gets the same levels. SendLoggingToSpecial writes to it when a slot
            // is null.
            Logger.Current.BinaryFileTraceLevel = m_TraceLevelForBinary;
            Logger.Current.TextFileTraceLevel   = m_TraceLevelForBinary;
            Logger.Current.ConsoleTraceLevel    = m_TraceLevelForConsole; //Default is 16...
            Logger.Current.DebugTraceLevel      = m_TraceLevelForDebug;   //Default is 8...
            Logger.Current.EventLogTraceLevel   = m_TraceLevelForEventLog;//Default is 1...

            // Slot order must match GalribexLoggers, because GetLevel returns enum values that are
            // used as indexes here. FindLogger compares names against these strings, ignoring
            // case.
            m_Loggers[ 0 ] = TracerX.Logger.GetLogger( "Exceptions and Errors" );
            m_Loggers[ 1 ] = TracerX.Logger.GetLogger( "Events" );
            m_Loggers[ 2 ] = TracerX.Logger.GetLogger( "Commands" );
            m_Loggers[ 3 ] = TracerX.Logger.GetLogger( "Status" );
            m_Loggers[ 4 ] = TracerX.Logger.GetLogger( "Program Flow" );
            m_Loggers[ 5 ] = TracerX.Logger.GetLogger( "Controller Outgoing" );
            m_Loggers[ 6 ] = TracerX.Logger.GetLogger( "Controller Incoming" );
            m_Loggers[ 7 ] = TracerX.Logger.GetLogger( "AppServer Outgoing" );
            m_Loggers[ 8 ] = TracerX.Logger.GetLogger( "AppServer Incoming" );
            m_Loggers[ 9 ] = TracerX.Logger.GetLogger( "Database Commands" );
            m_Loggers[ 10 ] = TracerX.Logger.GetLogger( "Cardholders" );
            m_Loggers[ 11 ] = TracerX.Logger.GetLogger( "Time Schedules" );
            m_Loggers[ 12 ] = TracerX.Logger.GetLogger( "Readers" );
            m_Loggers[ 13 ] = TracerX.Logger.GetLogger( "Inputs" );
            m_Loggers[ 14 ] = TracerX.Logger.GetLogger( "Outputs" );
            m_Loggers[ 15 ] = TracerX.Logger.GetLogger( "Start Up" );
            m_Loggers[ 16 ] = TracerX.Logger.GetLogger( "Shut Down" );
            m_Loggers[ 17 ] = TracerX.Logger.GetLogger( "Data COMM" );
            m_Loggers[ 18 ] = TracerX.Logger.GetLogger( "Settings" );
            m_Loggers[ 19 ] = TracerX.Logger.GetLogger( "User 1" );
            m_Loggers[ 20 ] = TracerX.Logger.GetLogger( "User 2" );
            m_Loggers[ 21 ] = TracerX.Logger.GetLogger( "User 3" );
            m_Loggers[ 22 ] = TracerX.Logger.GetLogger( "User 4" );
            m_Loggers[ 23 ] = TracerX.Logger.GetLogger( "User 5" );
            m_Loggers[ 24 ] = TracerX.Logger.GetLogger( "User 6" );
            m_Loggers[ 25 ] = TracerX.Logger.GetLogger( "User 7" );
            m_Loggers[ 26 ] = TracerX.Logger.GetLogger( "User 8" );
            m_Loggers[ 27 ] = TracerX.Logger.GetLogger( "User 9" );
            m_Loggers[ 28 ] = TracerX.Logger.GetLogger( "User 10" );
            m_Loggers[ 29 ] = TracerX.Logger.GetLogger( "User 11" );
            m_Loggers[ 30 ] = TracerX.Logger.GetLogger( "User 12" );
            m_Loggers[ 31 ] = TracerX.Logger.GetLogger( "User 13" );
            m_Loggers[ 32 ] = TracerX.Logger.GetLogger( "User 14" );
            m_Loggers[ 33 ] = TracerX.Logger.GetLogger( "User 15" );
            // Slot 34 is filled but lies outside the loop below, so none of the levels there are
            // set on it.
            m_Loggers[ 34 ] = TracerX.Logger.GetLogger( "Last!  Keep at end!" );

            for( int i = 0; i < (int)GalribexLoggers.LAST; i++ )
            {
                m_Loggers[ i ].BinaryFileTraceLevel = m_TraceLevelForBinary;
                m_Loggers[ i ].TextFileTraceLevel   = m_TraceLevelForBinary;
                m_Loggers[ i ].ConsoleTraceLevel    = m_TraceLevelForConsole; //Default is 16...
                m_Loggers[ i ].DebugTraceLevel      = m_TraceLevelForDebug;   //Default is 8...
                m_Loggers[ i ].EventLogTraceLevel   = m_TraceLevelForEventLog;//Default is 1...
            }
        }
        #endregion

        #region Initialization

        /// <summary>
        /// Deprecated -- Do not use!!!!
        /// </summary>
        public void InitializeLogging( _ALBEDEXLoggingLevels enLevel, _ALBEDEXLoggingTypes enType, string szFile, string szComponent, string szApplicationGroup )
        {
            // Maps the legacy level to a threshold: Verbose gives 0x01|0x02 = 0x03, All gives 0x07
            // and Special gives 0x0F. enGlsLogFlush, and any value with no name, fall to the
            // default alongside enGlsLogMinimal and become enLogType1.
            switch( enLevel )
            {
                case _ALBEDEXLoggingLevels.enGlsLogNone:
                    this.LoggingThreshold = _ALBEDEXLoggingThresholds.enLogNone;
                    break;
                case _ALBEDEXLoggingLevels.enGlsLogMinimal:
                default:
                    this.LoggingThreshold = _ALBEDEXLoggingThresholds.enLogType1;
                    break;
                case _ALBEDEXLoggingLevels.enGlsLogVerbose:
                    this.LoggingThreshold = _ALBEDEXLoggingThresholds.enLogType1 | 
                        _ALBEDEXLoggingThresholds.enLogType2;
                    break;
                case _ALBEDEXLoggingLevels.enGlsLogAll:
                    this.LoggingThreshold = _ALBEDEXLoggingThresholds.enLogAllTypes;
                    break;
                case _ALBEDEXLoggingLevels.enGlsLogSpecial:
                    this.LoggingThreshold = _ALBEDEXLoggingThresholds.enLogEverything;
                    break;
            }

            this.m_enWhereToLog = enType;
            this.m_szFile = szFile;
            this.m_EventApplicationLog = szApplicationGroup;
            this.m_AppComponent = szComponent;

            // Same sink dispatch as the other initializers; the Special case builds the loggers
            // from the threshold just derived.
            switch( this.m_enWhereToLog )
            {
                case _ALBEDEXLoggingTypes.enGlsLogTypeConsole:
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeFile:
                    SendLoggingToFile();
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeDatabase:
                    SendLoggingToDatabase( "--- INITIALIZING! ---",
                        _ALBEDEXLoggingLevel.Diagnostic, this.m_AppComponent );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeEventLog:
                    SendLoggingToEventLog();
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeDebugWindow:
                    SendLoggingToDebugWindow( "--- INITIALIZING! ---" );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeSpecial:
                    InitializeLoggers( szFile, this.LoggingThreshold );

                    break;
            }
        }

        /// <summary>
        /// Closes the writer before the stream it wraps, and drops any exception from either close.
        /// Event-log and TracerX resources are left alone.
        /// </summary>
        public void Cleanup()
        {
            try
            {
                if( m_Stream != null ) m_Stream.Close();
                if( m_FS != null ) m_FS.Close();
            }
            catch( Exception )
            {
            }
        }

        #endregion

        #region Former private Stuff...

        /// <summary>
        /// Writes the message to whatever Console output is current, then opens
        /// &lt;m_AppComponent&gt;.xml and makes a writer over it the new Console output. Every
        /// Database-mode message passes through here and assigns new m_FS and m_Stream; if the open
        /// fails, the exception is dropped and Console keeps its previous output.
        /// </summary>
        private void SendLoggingToDatabase( string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, string szSource)
        {
            Console.WriteLine( szMessage );

            string szFile = m_AppComponent + ".xml";

            if( szFile == ""    ||
                szFile == null )
            {
                return;
            }

            try
            {
                // OpenOrCreate keeps the existing bytes and starts writing at the beginning of the
                // file.
                m_FS = new System.IO.FileStream ( szFile, FileMode.OpenOrCreate, FileAccess.Write );
                m_Stream = new StreamWriter( m_FS );
                Console.SetOut( m_Stream );
            }
            catch( Exception )
            {
            }
        }

        /// <summary>
        /// No exception is caught here, so a failure in SourceExists or CreateEventSource reaches
        /// the InitializeLogging caller.
        /// </summary>
        private void SendLoggingToEventLog()
        {
            m_elLog = new EventLog();

            //CreateEventSource gives us a new Event Log if it doesn't exist....
            if( !EventLog.SourceExists(m_AppComponent) )
            {

                EventLog.CreateEventSource( m_AppComponent, m_EventApplicationLog);
            }
            
            m_elLog.Source = m_AppComponent;
        }


        /// <summary>
        /// Resolves a name that GetLevel's switch did not match, claiming a User slot for a name
        /// not seen before. The return value is always a User1..User15 member.
        /// </summary>
        GalribexLoggers FindLogger( string sLogger )
        {
            GalribexLoggers    enLogger = GalribexLoggers.User1;
            int       nIndex = -1;
            int       nFirstUserIndex = (int)GalribexLoggers.User1;
            int       nLastUserIndex  = (int)GalribexLoggers.User15;
            int       nFirstNewUserIndex = (int)GalribexLoggers.User1;

            //Look for an existing.. 
            for( int x = 0; x < (int)GalribexLoggers.LAST; x++ )
            {
                // Compares in upper case, so "status" matches slot 3 "Status". InitializeLoggers
                // must already have filled slots 0 to 33.
                if( sLogger.ToUpper().CompareTo( m_Loggers[ x ].Name.ToUpper() ) == 0 )
                {
                    nIndex = x;
                    break;
                }
            }

            if( nIndex < 0 )
            {
                //DIDN'T FIND AN EXISTING LOGGER BY NAME...
                for( int x = 0; x < m_CustomLoggerNames.Length; x++ )
                {
                    // Free entry x claims slot 19 + x: the first new name replaces the "User 1"
                    // logger in slot 19, the next takes slot 20, and so on up to slot 33. Once all
                    // 15 entries are taken, nIndex stays -1.
                    if( string.IsNullOrEmpty( m_CustomLoggerNames[ x ] ) )
                    {
                        m_CustomLoggerNames[ x ] = sLogger;
                        nIndex = nFirstNewUserIndex + x;
                        RecreateCustomLogger( ref m_Loggers[ nIndex ], sLogger );
                        break;
                    }
                }
            }

            // Only a User1..User15 index is returned as found. A match on slots 0 to 18, or no
            // free entry, yields the User1 default (19). Example: "STATUS" misses GetLevel's
            // case-sensitive switch, matches slot 3 above, and comes back as User1.
            if( nIndex >= nFirstUserIndex &&
                nIndex <= nLastUserIndex    )
            {
                enLogger = (GalribexLoggers)nIndex;
            }

            return enLogger;
        }

        /// <summary>
        /// The slot is taken by reference, so the new TracerX logger replaces the previous one in
        /// m_Loggers. It gets the same current levels that InitializeLoggers gives the other slots.
        /// </summary>
        void RecreateCustomLogger( ref TracerX.Logger logger, string sName )
        {
            logger = TracerX.Logger.GetLogger( sName );
            logger.BinaryFileTraceLevel = m_TraceLevelForBinary;
            logger.TextFileTraceLevel   = m_TraceLevelForBinary;
            logger.ConsoleTraceLevel    = m_TraceLevelForConsole; //Default is 16...
            logger.DebugTraceLevel      = m_TraceLevelForDebug ;  //Default is 8...
            logger.EventLogTraceLevel   = m_TraceLevelForEventLog;//Default is 1...
        }

        private void SendLoggingToSpecial( string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, string sLoggerName )
        {
            SendLoggingToSpecial( szMessage, enLogAtLevel, sLoggerName, "" );
        }

        /// <summary>
        /// The TracerX sink used by every Special-mode path. An empty logger name defaults to
        /// "ProgramFlow" (slot 4), and an empty thread name defaults to m_AppComponent, which is
        /// set as Logger.ThreadName before writing. GetLevel turns the name into a slot, and the
        /// level then picks the TracerX method.
        /// </summary>
        private void SendLoggingToSpecial( string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, string sLoggerName, string sThread )
        {
            if( string.IsNullOrEmpty( sLoggerName ) )
                sLoggerName = "ProgramFlow";

            if( string.IsNullOrEmpty( sThread ) )
            {
                Logger.ThreadName = m_AppComponent;
            }
            else
            {
                Logger.ThreadName = sThread;
            }

            int nLogLevel = GetLevel( sLoggerName );

            // Slot 0 takes only Fatal, Error or Warn. Every other level, LogLevel2 included, is
            // written as Warn, so informational text sent to "Exceptions and Errors" appears at
            // warning level.
            if( nLogLevel == 0 ) //Exceptions and Errors?
            {
                switch( enLogAtLevel )
                {
                    case _ALBEDEXLoggingLevel.FatalError:
                        m_Loggers[ nLogLevel ].Fatal( szMessage );
                        break;
                    case _ALBEDEXLoggingLevel.ErrorLevel:
                        m_Loggers[ nLogLevel ].Error( szMessage );
                        break;
                    case _ALBEDEXLoggingLevel.LogLevel1:   // same as Warn!
                    case _ALBEDEXLoggingLevel.LogLevel3:   // same as Debug!
                    case _ALBEDEXLoggingLevel.Diagnostic:  // same as Verbose!
                    default:
                        m_Loggers[ nLogLevel ].Warn( szMessage );
                        break;
                }
            }
            else if( m_Loggers[ nLogLevel ] == null )
            {
                // A null slot means InitializeLoggers has not filled the array, so the message
                // goes to TracerX's current logger as a warning.
                Logger.Current.Warn( szMessage );
                return;
            }
            else
            {
                if( nLogLevel < 0 ) nLogLevel = (int)GalribexLoggers.LAST;

                try
                {
                    // Example: LogThisMessage(text, LogLevel2, GalribexLoggers.Readers) arrives
                    // here with slot 12 and calls Info on the "Readers" logger.
                    switch( enLogAtLevel )
                    {
                        case _ALBEDEXLoggingLevel.LogLevel1:
                            m_Loggers[ nLogLevel ].Warn( szMessage );
                            break;
                        case _ALBEDEXLoggingLevel.LogLevel2:
                            m_Loggers[ nLogLevel ].Info( szMessage );
                            break;
                        case _ALBEDEXLoggingLevel.LogLevel3:
                            m_Loggers[ nLogLevel ].Debug( szMessage );
                            break;
                        case _ALBEDEXLoggingLevel.Diagnostic:
                            m_Loggers[ nLogLevel ].Verbose( szMessage );
                            break;
                        case _ALBEDEXLoggingLevel.FatalError:
                            m_Loggers[ nLogLevel ].Fatal( szMessage );
                            break;
                        case _ALBEDEXLoggingLevel.ErrorLevel:
                            m_Loggers[ nLogLevel ].Error( szMessage );
                            break;
                        default:
                            m_Loggers[ nLogLevel ].Warn( szMessage );
                            break;
                    }
                }
                catch( Exception e )
                {
                    Console.WriteLine( "ProgramLogMsg() exception: " + e.Message );
                }
            }
        }

        /// <summary>
        /// Turns a logger name into an m_Loggers index. The switch matches, case-sensitively, the
        /// enum member names, the TracerX display names and a few extra spellings such as "Card
        /// Holders" or "Application Settings". Any other string goes to FindLogger, so the result
        /// is always between 0 and 34.
        /// </summary>
        private int GetLevel( string sLogger )
        {
            int nLogLevel = (int)GalribexLoggers.ExceptionsAndErrors; //Zero is default...

            switch( sLogger )
            {
                case "ExceptionsAndErrors":
                case "Exceptions and Errors":
                    nLogLevel = (int)GalribexLoggers.ExceptionsAndErrors;
                    break;
                case "Events":
                    nLogLevel = (int)GalribexLoggers.Events;
                    break;
                case "Commands":
                    nLogLevel = (int)GalribexLoggers.Commands;
                    break;
                case "Status":
                    nLogLevel = (int)GalribexLoggers.Status;
                    break;
                case "ProgramFlow":
                case "Program Flow":
                    nLogLevel = (int)GalribexLoggers.ProgramFlow;
                    break;
                case "Controller Outgoing":
                case "ControllerOut":
                    nLogLevel = (int)GalribexLoggers.ControllerOut;
                    break;
                case "Controller Incoming":
                case "ControllerIn":
                    nLogLevel = (int)GalribexLoggers.ControllerIn;
                    break;
                case "AppServer Outgoing":
                case "AppServerOut":
                    nLogLevel = (int)GalribexLoggers.AppServerOut;
                    break;
                case "AppServer Incoming":
                case "AppServerIn":
                    nLogLevel = (int)GalribexLoggers.AppServerIn;
                    break;
                case "Database Commands":
                case "DatabaseCmds":
                    nLogLevel = (int)GalribexLoggers.DatabaseCmds;
                    break;
                case "Card Holders":
                case "Cardholders":
                    nLogLevel = (int)GalribexLoggers.Cardholders;
                    break;
                case "Time Schedules":
                case "TimeSchedules":
                    nLogLevel = (int)GalribexLoggers.TimeSchedules;
                    break;
                case "Readers Specific":
                case "Readers":
                    nLogLevel = (int)GalribexLoggers.Readers;
                    break;
                case "Inputs Specific":
                case "Inputs":
                    nLogLevel = (int)GalribexLoggers.Inputs;
                    break;
                case "Outputs Specific":
                case "Outputs":
                    nLogLevel = (int)GalribexLoggers.Outputs;
                    break;
                case "StartUp Specific":
                case "StartUp":
                    nLogLevel = (int)GalribexLoggers.StartUp;
                    break;
                case "Shut Down Specific":
                case "Shut Down":
                case "ShutDown":
                    nLogLevel = (int)GalribexLoggers.ShutDown;
                    break;
                case "Settings":
                case "Application Settings":
                    nLogLevel = (int)GalribexLoggers.Settings;
                    break;
                // "LAST" maps to slot 34, which InitializeLoggers fills but gives no levels.
                case "Last!  Keep at end!":
                case "LAST":
                    nLogLevel = (int)GalribexLoggers.LAST;
                    break;
                case "Comm":
                case "COMM":
                case "Data COMM":
                    nLogLevel = (int)GalribexLoggers.Comm;
                    break;
                default:
                    nLogLevel = (int)FindLogger( sLogger );
                    break;
            }

            return nLogLevel;
        }

        private void SendLoggingToDebugWindow( string szMessage )
        {
        }

        /// <summary>
        /// Creates or truncates m_szFile and redirects Console output to a writer over it. An empty
        /// or null name skips this and leaves Console as it was, and a failed open is dropped the
        /// same way.
        /// </summary>
        private void SendLoggingToFile()
        {
            if( m_szFile == ""    ||
                m_szFile == null )
            {
                return;
            }

            try
            {
                m_FS = new System.IO.FileStream ( m_szFile, FileMode.Create, FileAccess.Write );
                m_Stream = new StreamWriter( m_FS );
                Console.SetOut( m_Stream );
            }
            catch( Exception )
            {
            }
        }
        #endregion

        #region Public Stuff...


        /// <summary>
        /// No threshold test is made. In Special mode the message and stack trace go to "Exceptions
        /// and Errors" at ErrorLevel and are written there as Error. Otherwise the same text
        /// becomes an event-log Warning with event ID 101 and category 1, with the ASCII bytes of
        /// the stack trace attached as raw entry data.
        /// </summary>
        public void LogException( string msg, string szStackTrace )
        {
            Encoding enc = System.Text.Encoding.ASCII;
            byte[] myByteArray = enc.GetBytes( szStackTrace );

            if( _ALBEDEXLoggingTypes.enGlsLogTypeSpecial == this.m_enWhereToLog )
            {
                SendLoggingToSpecial( msg + "\n\nStack Trace:\n" + szStackTrace, 
                    _ALBEDEXLoggingLevel.ErrorLevel, "Exceptions and Errors" );
            }
            else
            {
                LogMessage( this.m_AppComponent, 101, 1, msg + "\n\nStack Trace:\n" + szStackTrace, 
                    System.Diagnostics.EventLogEntryType.Warning, myByteArray );
            }
        }

        /// <summary>
        /// New and Improved Error Reporting
        /// </summary>
        public void LogMessage( string msg, System.Diagnostics.EventLogEntryType errortype )
        {
            // Uses event ID 0 and category 0 and attaches no raw data.
            LogMessage( m_AppComponent, 0, 0, msg, errortype, null );
        }

        /// <summary>
        /// New and Improved Error Reporting
        /// </summary>
        public void LogMessage( string source, int nEventID, short category, string msg, System.Diagnostics.EventLogEntryType errortype, byte[] byDetails )
        {
            // In Special mode, source, event ID, category and raw data are all dropped; only the
            // entry type survives, mapped to a level.
            if( _ALBEDEXLoggingTypes.enGlsLogTypeSpecial == this.m_enWhereToLog )
            {
                _ALBEDEXLoggingLevel enLevel = _ALBEDEXLoggingLevel.LogLevel1;
                // Error and FailureAudit become ErrorLevel, Warning becomes Diagnostic, and
                // Information, SuccessAudit or anything else stay LogLevel1. Slot 0 writes
                // everything except Fatal and Error as Warn, so only the first two appear as
                // TracerX errors and the rest appear as warnings.
                switch( errortype )
                {
                    case System.Diagnostics.EventLogEntryType.Error:
                    case System.Diagnostics.EventLogEntryType.FailureAudit:
                        enLevel = _ALBEDEXLoggingLevel.ErrorLevel;
                        break;
                    case System.Diagnostics.EventLogEntryType.Warning:
                        enLevel = _ALBEDEXLoggingLevel.Diagnostic;
                        break;
                }

                SendLoggingToSpecial( msg, enLevel, "Exceptions and Errors" );
            }
            else
            {
                if( source == null || source == "" )
                    source = m_AppComponent;

                try
                {
                    // A missing source is registered under m_EventApplicationLog before writing.
                    // Any exception from these calls is dropped, and then no entry is written.
                    if( !EventLog.SourceExists( source ) )
                    {
                        EventLog.CreateEventSource( source, this.m_EventApplicationLog );
                    }

                    EventLog.WriteEntry( source, msg, errortype, nEventID, category, byDetails );
                }
                catch( Exception )
                {
                }
            }
        }


        private string GetErrorLocation( string stack )
        {
            string szReturn = "";
            string szFile = "";
            string szLine = "";

            try
            {
                if( stack == null || stack == "" ) return szReturn;

                int nPos = stack.IndexOf( ".cs:line" );

                if( nPos > 0 )
                {
                    string szCs = stack.Substring( 0, nPos );
                    string szLn = stack.Substring( nPos, ( stack.Length - nPos ) );

                    string[] szGetFile = szCs.Split( "\\".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries );

                    if( szGetFile.Length > 1 )
                    {
                        int nPos7 = szGetFile.Length - 1;

                        szFile = szGetFile[ nPos7 ];
                    }

                    string[] szGetLine = szLn.Split( " ".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries );

                    if( szGetLine.Length > 1 )
                    {
                        szLine = szGetLine[ 1 ];
                    }

                    szReturn = szFile + ".cs Line: " + szLine;
                }
                else
                {
                    nPos = stack.IndexOf( ".vb:line" );

                    if( nPos > 0 )
                    {
                        string szCs = stack.Substring( 0, nPos );
                        string szLn = stack.Substring( nPos, ( stack.Length - nPos ) );

                        string[] szGetFile = szCs.Split( "\\".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries );

                        if( szGetFile.Length > 1 )
                        {
                            int nPos7 = szGetFile.Length - 1;

                            szFile = szGetFile[ nPos7 ];
                        }

                        string[] szGetLine = szLn.Split( " ".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries );

                        if( szGetLine.Length > 1 )
                        {
                            szLine = szGetLine[ 1 ];
                        }

                        szReturn = szFile + ".vb Line: " + szLine;
                    }
                }
            }
            catch
            {
            }

            return szReturn;
        }

        
        /// <summary>
        /// Event ID 0 becomes 2001 before any recursion, so a recursive call receives 2001.
        /// </summary>
        public void HandleException( object sender, Exception ex, string Source, int nEventID, bool bCritical )
        {
            if( nEventID == 0 ) nEventID = 2001;

            try
            {
                string szStkTrc = GetErrorLocation( ex.StackTrace );

                string szInner = "No Inner Message";
                string szMessage = ( ( ex.Message == null ) ? "Unknown Message" : ex.Message );

                // A message of exactly "Provider" replaces Source with that word before the
                // recursion below, so inner exceptions are logged under that source too. The
                // replacement message text is written only when this exception has no inner one.
                if( szMessage == "Provider" )
                {
                    Source = szMessage;
                    szMessage = "Exception detected at Video Provider";
                }

                // Only the innermost exception of an InnerException chain is written. Each level
                // that has an inner exception recurses and returns, so outer messages are not
                // logged, and the INNER field of the text that is written always reads "No Inner
                // Message".
                if( ex.InnerException != null )
                {
                    szInner = ex.InnerException.Message;
                    HandleException( sender, ex.InnerException, Source, nEventID, bCritical );
                    return;
                }
                else
                {
                    szInner = "No Inner Message";
                    string szSender = ( ( sender == null ) ? "Unknown Sender" : sender.ToString() );
                    string szSource = ( ( ex.Source == null ) ? "Unknown Source" : ex.Source );

                    string szExceptionMsg = "ALBEDEX EXCEPTION: " + szMessage + "\nINNER: " +
                                          szInner + " (" + szSource + ":" + szSender + ")" +
                                          "\nLocation: " + szStkTrc + "\n\nStack Trace:\n" + ex.StackTrace;

                    // In Special mode, Source becomes the TracerX thread name (the component name
                    // if Source is empty) and bCritical picks Fatal or Error. Otherwise bCritical
                    // picks Error or Warning for an event entry that uses Source, the event ID and
                    // ProgressPoint as its category.
                    if( _ALBEDEXLoggingTypes.enGlsLogTypeSpecial == this.m_enWhereToLog )
                    {
                        _ALBEDEXLoggingLevel enLevel = (bCritical) ? 
                            _ALBEDEXLoggingLevel.FatalError : _ALBEDEXLoggingLevel.ErrorLevel;
                        SendLoggingToSpecial( szExceptionMsg, enLevel, "Exceptions and Errors", Source );
                    }
                    else
                    {
                        System.Diagnostics.EventLogEntryType enType = (bCritical) ? 
                            System.Diagnostics.EventLogEntryType.Error : 
                            System.Diagnostics.EventLogEntryType.Warning;

                        LogMessage( Source, nEventID, this.ProgressPoint, szExceptionMsg, enType, null );
                    }
                }
            }
            catch
            {
                // Any failure while formatting or writing falls back to LogException with the bare
                // message and stack trace; the overloads below do the same.
                LogException( ex.Message, ex.StackTrace );
            }
        }

        /// <summary>
        /// Unlike the overload above, every level of the chain is written: the inner exception is
        /// handled first by recursion, then this one with the inner message in its INNER field.
        /// Example: A wrapping B wrapping C writes C, then B (INNER: C's message), then A (INNER:
        /// B's message). Special mode always uses FatalError; otherwise each entry is a Warning
        /// with event ID 2001 and ProgressPoint as its category.
        /// </summary>
        public void HandleException( object sender, Exception ex )
        {
            try
            {
                string szStkTrc = GetErrorLocation( ex.StackTrace );
                string szInner = "No Inner Message";
                if( ex.InnerException != null )
                {
                    szInner = ex.InnerException.Message;

                    // We should show all exceptions, not just the first one
                    HandleException( sender, ex.InnerException );
                }
                else
                {
                    szInner = "No Inner Message";
                }

                string szSender = ( ( sender == null ) ? "Unknown Sender" : sender.ToString() );
                string szMessage = ( ( ex.Message == null ) ? "Unknown Message" : ex.Message );
                string szSource = ( ( ex.Source == null ) ? "Unknown Source" : ex.Source );

                string szExceptionMsg = "ALBEDEX EXCEPTION: " + szMessage + "\nINNER: " +
                                      szInner + " (" + szSource + ":" + szSender + ")" +
                                      "\nLocation: " + szStkTrc + "\n\nStack Trace:\n" + ex.StackTrace;

                if( _ALBEDEXLoggingTypes.enGlsLogTypeSpecial == this.m_enWhereToLog )
                {
                    SendLoggingToSpecial( szExceptionMsg, _ALBEDEXLoggingLevel.FatalError, "Exceptions and Errors" );
                }
                else
                {
                    LogMessage( m_AppComponent, 2001, this.ProgressPoint, szExceptionMsg, System.Diagnostics.EventLogEntryType.Warning, null );
                }
            }
            catch
            {
                LogException( ex.Message, ex.StackTrace );
            }
        }

        /// <summary>
        /// Same chain walk and output as HandleException(sender, ex), with sName in front of each
        /// entry's text. sName is passed unchanged down the recursion.
        /// </summary>
        public void HandleExceptionWithName( string sName, object sender, Exception ex )
        {
            try
            {
                string szStkTrc = GetErrorLocation( ex.StackTrace );
                string szInner = "No Inner Message";
                if( ex.InnerException != null )
                {
                    szInner = ex.InnerException.Message;

                    // We should show all exceptions, not just the first one
                    HandleExceptionWithName( sName, sender, ex.InnerException );
                }
                else
                {
                    szInner = "No Inner Message";
                }

                string szSender = ( ( sender == null ) ? "Unknown Sender" : sender.ToString() );
                string szMessage = ( ( ex.Message == null ) ? "Unknown Message" : ex.Message );
                string szSource = ( ( ex.Source == null ) ? "Unknown Source" : ex.Source );

                string szExceptionMsg =  sName + " -> ALBEDEX EXCEPTION: " + szMessage + "\nINNER: " +
                                      szInner + " (" + szSource + ":" + szSender + ")" +
                                      "\nLocation: " + szStkTrc + "\n\nStack Trace:\n" + ex.StackTrace;

                if( _ALBEDEXLoggingTypes.enGlsLogTypeSpecial == this.m_enWhereToLog )
                {
                    SendLoggingToSpecial( szExceptionMsg, _ALBEDEXLoggingLevel.FatalError, "Exceptions and Errors" );
                }
                else
                {
                    LogMessage( m_AppComponent, 2001, this.ProgressPoint, szExceptionMsg, System.Diagnostics.EventLogEntryType.Warning, null );
                }
            }
            catch
            {
                LogException( ex.Message, ex.StackTrace );
            }
        }
    
        /// <summary>
        /// Writes szMessageText to the event log when messages are buffered. The buffer is cleared
        /// either way. This needs m_elLog, which only SendLoggingToEventLog creates.
        /// </summary>
        public void FlushLogFile( string szMessageText )
        {
            // Every caller appends its message to m_szRunningLog before calling, so this test
            // fails only when the buffer and the new message are both empty.
            if( m_szRunningLog.Length > 0 )
                m_elLog.WriteEntry( szMessageText, System.Diagnostics.EventLogEntryType.Information );

            m_szRunningLog = "";
        }

        /// <summary>
        /// No thread name is passed, so TracerX messages carry m_AppComponent as their thread name.
        /// </summary>
        public bool LogThisMessage( string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, bool bFlush, bool bDebug, string szSource )
        {
            return LogThisMessageWithThread( szMessage, enLogAtLevel, bFlush, bDebug, szSource, "" );
        }

        /// <summary>
        /// Returns true only when an event-log message was buffered without a flush. Every other
        /// sink, and any message the threshold blocks, returns false, so the result does not say
        /// whether anything was written.
        /// </summary>
        public bool LogThisMessageWithThread( string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, bool bFlush, bool bDebug, string szSource, string sThread )
        {
            bool bReturn = false;
            // Only levels 1 to 4 are tested, each against its own bit. Example: with threshold
            // 0x03, a LogLevel3 message is dropped because 0x03 & 0x04 = 0, while FatalError and
            // ErrorLevel match no case and always go on to the sink.
            switch( enLogAtLevel )
            {
                case _ALBEDEXLoggingLevel.LogLevel1:
                    if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogType1 ) == 0 )
                        return false;
                    break;
                case _ALBEDEXLoggingLevel.LogLevel2:
                    if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogType2 ) == 0 )
                        return false;
                    break;
                case _ALBEDEXLoggingLevel.LogLevel3:
                    if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogType3 ) == 0 )
                        return false;
                    break;
                case _ALBEDEXLoggingLevel.Diagnostic:
                    if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogDiagnostic ) == 0 )
                        return false;
                    break;
            }

            switch( m_enWhereToLog )
            {
                case _ALBEDEXLoggingTypes.enGlsLogTypeConsole:
                    Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                    break;
                // File mode relies on SendLoggingToFile having redirected Console output; if that
                // redirection did not happen, file messages appear on the real console.
                case _ALBEDEXLoggingTypes.enGlsLogTypeFile:
                    Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeDatabase:
                    SendLoggingToDatabase( System.DateTime.Now.ToString() + ": " 
                        + szMessage, enLogAtLevel, szSource );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeDebugWindow:
                    SendLoggingToDebugWindow( szMessage );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeEventLog:
                    // Example: "a" with bFlush false leaves "a\n" and returns true; "b" with
                    // bFlush true and source "S" then writes one entry "S: a\nb" and clears the
                    // buffer.
                    m_szRunningLog += szMessage;

                    if( bFlush == true )
                    {
                        string szMessageText = m_szRunningLog;
                        // A non-empty source is put in front of the buffered text in the entry
                        // written on flush.
                        if( szSource != "" && szSource != null ) szMessageText = szSource + ": " + szMessageText;
                        FlushLogFile( szMessageText );
                    }
                    else
                    {
                        m_szRunningLog += "\n";
                        bReturn = true;
                    }

                    break;
                // szSource is the logger name that GetLevel resolves, and sThread becomes the
                // thread name.
                case _ALBEDEXLoggingTypes.enGlsLogTypeSpecial:
                    {
                        SendLoggingToSpecial( szMessage, enLogAtLevel, szSource, sThread );
                        break;
                    }
            }

            return bReturn;
        }

        /// <summary>
        /// The enum member's name is used as the logger name.
        /// </summary>
        public bool LogThisMessage( string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, GalribexLoggers enSource )
        {
            return LogThisMessageWithThread( szMessage, enLogAtLevel, enSource, "" );
        }

        /// <summary>
        /// Always returns false, since bReturn is never set after its declaration. There is no try
        /// block, so exceptions from the sinks reach the caller.
        /// </summary>
        public bool LogThisMessageWithThread( string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, GalribexLoggers enSource, string sThread )
        {
            bool bReturn = false;

            switch( enLogAtLevel )
            {
                case _ALBEDEXLoggingLevel.LogLevel1:
                    if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogType1 ) == 0 )
                        return false;
                    break;
                case _ALBEDEXLoggingLevel.LogLevel2:
                    if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogType2 ) == 0 )
                        return false;
                    break;
                case _ALBEDEXLoggingLevel.LogLevel3:
                    if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogType3 ) == 0 )
                        return false;
                    break;
                case _ALBEDEXLoggingLevel.Diagnostic:
                    if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogDiagnostic ) == 0 )
                        return false;
                    break;
            }

            switch( m_enWhereToLog )
            {
                case _ALBEDEXLoggingTypes.enGlsLogTypeConsole:
                    Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeFile:
                    Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeDatabase:
                    SendLoggingToDatabase( System.DateTime.Now.ToString() + ": " + szMessage,
                        enLogAtLevel, enSource.ToString() );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeDebugWindow:
                    SendLoggingToDebugWindow( szMessage );
                    break;
                // In this overload every message is flushed at once, with the enum name in front
                // of the entry text.
                case _ALBEDEXLoggingTypes.enGlsLogTypeEventLog:
                    m_szRunningLog += szMessage;
                    string szMessageText = m_szRunningLog;
                    // The enum name is put in front of the buffered text in the entry that is written.
                    szMessageText = enSource.ToString() + ": " + szMessageText;

                    FlushLogFile( szMessageText );
                    break;
                case _ALBEDEXLoggingTypes.enGlsLogTypeSpecial:
                    {
                        SendLoggingToSpecial( szMessage, enLogAtLevel, enSource.ToString(), sThread );
                        break;
                    }
            }

            return bReturn;
        }

        public bool LogThisMessage( string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, string sSource )
        {
            return LogThisMessageWithThread( szMessage, enLogAtLevel, sSource, "" );
        }

        /// <summary>
        /// Wrapped in a try, so any exception, from the threshold test through the sink, makes the
        /// call return false. Otherwise the result is always false, since bReturn is never set
        /// after its declaration.
        /// </summary>
        public bool LogThisMessageWithThread( string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, string sSource, string sThread )
        {
            bool bReturn = false;

            try
            {
                switch( enLogAtLevel )
                {
                    case _ALBEDEXLoggingLevel.LogLevel1:
                        if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogType1 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.LogLevel2:
                        if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogType2 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.LogLevel3:
                        if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogType3 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.Diagnostic:
                        if( ( this.LoggingThreshold & _ALBEDEXLoggingThresholds.enLogDiagnostic ) == 0 )
                            return false;
                        break;
                }

                switch( m_enWhereToLog )
                {
                    case _ALBEDEXLoggingTypes.enGlsLogTypeConsole:
                        Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeFile:
                        Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeDatabase:
                        SendLoggingToDatabase( System.DateTime.Now.ToString() + ": " + szMessage,
                            enLogAtLevel, sSource );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeDebugWindow:
                        SendLoggingToDebugWindow( szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeEventLog:
                        m_szRunningLog += szMessage;
                        string szMessageText = m_szRunningLog;

                        // The source string and the buffered text are written, and the buffer is cleared.
                        FlushLogFile( string.IsNullOrEmpty( sSource ) ? szMessageText : sSource + ": " + szMessageText );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeSpecial:
                        {
                            SendLoggingToSpecial( szMessage, enLogAtLevel, sSource, sThread );
                            break;
                        }
                }
            }
            catch
            {
                return false;
            }

            return bReturn;
        }
        #endregion

        #region CallEnderSol...

       
        /// <summary>
        /// Opens a TracerX call scope for sMethod. The TracerX ...Call method returns a CallEnder,
        /// which is kept in a MyCallEnder keyed by method name and logger slot until StopMethod
        /// disposes it. No LoggingThreshold test is made here, so filtering is left to the TracerX
        /// levels on the logger, and every exception is swallowed.
        /// </summary>
        public void StartMethod( _ALBEDEXLoggingLevel enLogAtLevel, string sMethod, string sLogger, string sThread )
        {
            try
            {
                string szMessage = ( " >>> METHOD >>> " + sMethod );

                if( string.IsNullOrEmpty( sLogger ) )
                    sLogger = "ProgramFlow";

                if( string.IsNullOrEmpty( sThread ) )
                {
                    Logger.ThreadName = m_AppComponent;
                }
                else
                {
                    Logger.ThreadName = sThread;
                }

                int nLogLevel = GetLevel( sLogger );

                try
                {
                    // The entry is found or created before the slot is checked, and there is one
                    // entry per name and slot. A second StartMethod for the same pair before its
                    // StopMethod therefore replaces the stored CallEnder instead of adding
                    // another.
                    MyCallEnder TheCallEnder = FindCallEnder( sMethod, nLogLevel, true );

                    if( TheCallEnder == null )
                        return;

                    // Slot 0 gets the same Fatal/Error/Warn narrowing as SendLoggingToSpecial.
                    if( nLogLevel == 0 ) //Exceptions and Errors?
                    {
                        switch( enLogAtLevel )
                        {
                            case _ALBEDEXLoggingLevel.FatalError:
                                TheCallEnder.m_CallEnder = m_Loggers[ nLogLevel ].FatalCall( szMessage );
                                break;
                            case _ALBEDEXLoggingLevel.ErrorLevel:
                                TheCallEnder.m_CallEnder = m_Loggers[ nLogLevel ].ErrorCall( szMessage );
                                break;
                            case _ALBEDEXLoggingLevel.LogLevel1:   // same as Warn!
                            case _ALBEDEXLoggingLevel.LogLevel3:   // same as Debug!
                            case _ALBEDEXLoggingLevel.Diagnostic:  // same as Verbose!
                            default:
                                TheCallEnder.m_CallEnder = m_Loggers[ nLogLevel ].WarnCall( szMessage );
                                break;
                        }
                    }
                    else if( m_Loggers[ nLogLevel ] == null )
                    {
                        return;
                    }
                    else
                    {
                        if( nLogLevel < 0 ) nLogLevel = (int)GalribexLoggers.LAST;

                        switch( enLogAtLevel )
                        {
                            case _ALBEDEXLoggingLevel.LogLevel1:
                                TheCallEnder.m_CallEnder = m_Loggers[ nLogLevel ].WarnCall( szMessage );
                                break;
                            case _ALBEDEXLoggingLevel.LogLevel2:
                                TheCallEnder.m_CallEnder = m_Loggers[ nLogLevel ].InfoCall( szMessage );
                                break;
                            case _ALBEDEXLoggingLevel.LogLevel3:
                                TheCallEnder.m_CallEnder = m_Loggers[ nLogLevel ].DebugCall( szMessage );
                                break;
                            case _ALBEDEXLoggingLevel.Diagnostic:
                                TheCallEnder.m_CallEnder = m_Loggers[ nLogLevel ].VerboseCall( szMessage );
                                break;
                            case _ALBEDEXLoggingLevel.FatalError:
                                TheCallEnder.m_CallEnder = m_Loggers[ nLogLevel ].FatalCall( szMessage );
                                break;
                            case _ALBEDEXLoggingLevel.ErrorLevel:
                                TheCallEnder.m_CallEnder = m_Loggers[ nLogLevel ].ErrorCall( szMessage );
                                break;
                            default:
                                TheCallEnder.m_CallEnder = m_Loggers[ nLogLevel ].WarnCall( szMessage );
                                break;
                        }
                    }
                }
                catch( Exception e )
                {
                    Console.WriteLine( "ProgramLogMsg() exception: " + e.Message );
                }
            }
            catch
            {
            }
        }

        public void StartMethod( _ALBEDEXLoggingLevel enLogAtLevel, string sMethod, string sLogger )
        {
            StartMethod( enLogAtLevel, sMethod, sLogger, "" );
        }

        /// <summary>
        /// The member name goes through GetLevel like any other logger name.
        /// </summary>
        public void StartMethod( _ALBEDEXLoggingLevel enLogAtLevel, string sMethod, GalribexLoggers enSource )
        {
            StartMethod( enLogAtLevel, sMethod, enSource.ToString() );
        }

        public void StopMethod( _ALBEDEXLoggingLevel enLogAtLevel, string sMethod, GalribexLoggers enLogger )
        {
            StopMethod( enLogAtLevel, sMethod, enLogger.ToString() );
        }

        public void StopMethod( _ALBEDEXLoggingLevel enLogAtLevel, string sMethod, string sLogger )
        {
            StopMethod( enLogAtLevel, sMethod, sLogger, "" );
        }

        /// <summary>
        /// Writes a closing marker line at the given level, then disposes and removes the CallEnder
        /// that StartMethod stored for the same name and slot. Unlike SendLoggingToSpecial, slot 0
        /// is not narrowed here, so a LogLevel2 stop line on "Exceptions and Errors" is written as
        /// Info.
        /// </summary>
        public void StopMethod( _ALBEDEXLoggingLevel enLogAtLevel, string sMethod, string sLogger, string sThread )
        {
            try
            {
                string szMessage = ( "------------* " + sMethod + " *------------" );

                if( string.IsNullOrEmpty( sLogger ) )
                    sLogger = "ProgramFlow";

                if( string.IsNullOrEmpty( sThread ) )
                {
                    Logger.ThreadName = m_AppComponent;
                }
                else
                {
                    Logger.ThreadName = sThread;
                }

                int nLogLevel = GetLevel( sLogger );

                // A null slot returns before the CallEnder lookup, so no entry is removed.
                if( m_Loggers[ nLogLevel ] == null )
                {
                    return;
                }
                else
                {
                    if( nLogLevel < 0 ) nLogLevel = (int)GalribexLoggers.LAST;

                    switch( enLogAtLevel )
                    {
                        case _ALBEDEXLoggingLevel.LogLevel1:
                            m_Loggers[ nLogLevel ].Warn( szMessage );
                            break;
                        case _ALBEDEXLoggingLevel.LogLevel2:
                            m_Loggers[ nLogLevel ].Info( szMessage );
                            break;
                        case _ALBEDEXLoggingLevel.LogLevel3:
                            m_Loggers[ nLogLevel ].Debug( szMessage );
                            break;
                        case _ALBEDEXLoggingLevel.Diagnostic:
                            m_Loggers[ nLogLevel ].Verbose( szMessage );
                            break;
                        case _ALBEDEXLoggingLevel.FatalError:
                            m_Loggers[ nLogLevel ].Fatal( szMessage );
                            break;
                        case _ALBEDEXLoggingLevel.ErrorLevel:
                            m_Loggers[ nLogLevel ].Error( szMessage );
                            break;
                        default:
                            m_Loggers[ nLogLevel ].Warn( szMessage );
                            break;
                    }
                }

                // The lookup uses the slot GetLevel returned, so StartMethod and StopMethod must
                // name the same method and resolve to the same slot. On a mismatch the entry stays
                // in the list and only the debug line below is written.
                MyCallEnder TheCallEnder = FindCallEnder( sMethod, nLogLevel, false );
                if( TheCallEnder != null &&
                    TheCallEnder.m_CallEnder != null )
                {
                    TheCallEnder.m_CallEnder.Dispose();
                    TheCallEnder.m_CallEnder = null;

                    // Removal locks the same SyncRoot that FindCallEnder holds while searching and
                    // adding.
                    lock( m_SyncCallEnders.SyncRoot )
                    {
                        m_SyncCallEnders.Remove( TheCallEnder );
                    }
                }
                else
                {
                    System.Diagnostics.Debug.WriteLine( "COULD NOT FIND CallEnder! " + sMethod + " LEVEL: " + nLogLevel.ToString() );
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Null until the first instance is constructed; each constructor call then assigns it.
        /// </summary>
        static ArrayList m_SyncCallEnders;


        /// <summary>
        /// Searches linearly for an entry with the same slot and name, holding SyncRoot so the
        /// search and the optional add form one step; two threads cannot add the same pair twice.
        /// Each entry passed over is written to debug output. With bCreateNew false a miss returns
        /// null; with true, a new entry with no CallEnder is added and returned.
        /// </summary>
        MyCallEnder FindCallEnder( string sName, int nLevel, bool bCreateNew )
        {
            MyCallEnder ReturnMyCallEnder = null;

            lock( m_SyncCallEnders.SyncRoot )
            {
                foreach( MyCallEnder oCallEnder in m_SyncCallEnders )
                {
                    if( oCallEnder.m_nLevel == nLevel &&
                        oCallEnder.m_sName == sName )
                    {
                        ReturnMyCallEnder = oCallEnder;
                        break;
                    }

                    System.Diagnostics.Debug.WriteLine( "...CallEnder: " + oCallEnder.m_sName + " LEVEL: " + oCallEnder.m_nLevel.ToString() );
                }

                if( ReturnMyCallEnder == null &&
                    bCreateNew == true )
                {
                    System.Diagnostics.Debug.WriteLine( "CREATING NEW CallEnder! " + sName + " LEVEL: " + nLevel.ToString() );

                    ReturnMyCallEnder = new MyCallEnder( sName, nLevel );
                    m_SyncCallEnders.Add( ReturnMyCallEnder );
                }
            }

            return ReturnMyCallEnder;
        }
        #endregion

        #region Public Utility Functions...

        /// <summary>
        /// Maps the legacy scale onto message levels: Minimal becomes LogLevel1, Verbose LogLevel2,
        /// All LogLevel3 and Special Diagnostic. enGlsLogNone and enGlsLogFlush have no case and
        /// stay LogLevel1; Flush also sets bFlush, which writes the buffer in event-log mode.
        /// Example: under threshold enLogType1, enGlsLogAll maps to LogLevel3 and is dropped,
        /// returning false.
        /// </summary>
        public bool LogThis( string szMessage, _ALBEDEXLoggingLevels enLogAtLevel )
        {
            _ALBEDEXLoggingLevel enLevel;
            bool             bFlush;
            bool             bReturn;

            try
            {
                enLevel = _ALBEDEXLoggingLevel.LogLevel1;
                switch( enLogAtLevel )
                {
                    case _ALBEDEXLoggingLevels.enGlsLogMinimal:
                        enLevel = _ALBEDEXLoggingLevel.LogLevel1;
                        break;
                    case _ALBEDEXLoggingLevels.enGlsLogVerbose:
                        enLevel = _ALBEDEXLoggingLevel.LogLevel2;
                        break;
                    case _ALBEDEXLoggingLevels.enGlsLogAll:
                        enLevel = _ALBEDEXLoggingLevel.LogLevel3;
                        break;
                    case _ALBEDEXLoggingLevels.enGlsLogSpecial:
                        enLevel = _ALBEDEXLoggingLevel.Diagnostic;
                        break;
                }

                bFlush = ( _ALBEDEXLoggingLevels.enGlsLogFlush == enLogAtLevel );

                bReturn = LogThisMessage( szMessage, enLevel, bFlush, false, "" );
            }
            catch
            {
                return false;
            }

            return bReturn;
        }

        /// <summary>
        /// Same flow as the bFlush overload of LogThisMessageWithThread, but the bits come from
        /// enLogThreshold rather than LoggingThreshold, and nothing is stored, so one call can be
        /// filtered differently from the instance setting. No thread name is passed on, so TracerX
        /// messages use m_AppComponent. Any exception returns false.
        /// </summary>
        public bool LogThisMessageWithThreshold( _ALBEDEXLoggingThresholds enLogThreshold, string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, bool bFlush, bool bDebug, string szSource )
        {
            bool bReturn = false;

            try
            {
                // Example: enLogThreshold enLogType1 with LogLevel2 gives 0x01 & 0x02 = 0 and
                // returns false without logging; ErrorLevel has no case and is always logged.
                switch( enLogAtLevel )
                {
                    case _ALBEDEXLoggingLevel.LogLevel1:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogType1 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.LogLevel2:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogType2 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.LogLevel3:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogType3 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.Diagnostic:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogDiagnostic ) == 0 )
                            return false;
                        break;
                }

                switch( m_enWhereToLog )
                {
                    case _ALBEDEXLoggingTypes.enGlsLogTypeConsole:
                        Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeFile:
                        Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeDatabase:
                        SendLoggingToDatabase( System.DateTime.Now.ToString() + ": " + szMessage, enLogAtLevel, szSource );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeDebugWindow:
                        SendLoggingToDebugWindow( szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeEventLog:
                        m_szRunningLog += szMessage;

                        if( bFlush == true )
                        {
                            string szMessageText = m_szRunningLog;
                            if( szSource != "" && szSource != null ) szMessageText = szSource + ": " + szMessageText;
                            FlushLogFile( szMessageText );
                        }
                        else
                        {
                            m_szRunningLog += "\n";
                            bReturn = true;
                        }

                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeSpecial:
                        {
                            SendLoggingToSpecial( szMessage, enLogAtLevel, szSource );
                            break;
                        }
                }
            }
            catch
            {
                return false;
            }

            return bReturn;
        }

        /// <summary>
        /// Enum-source variant: the event-log case always flushes with the enum name in front, and
        /// the result is always false.
        /// </summary>
        public bool LogThisMessageWithThreshold( _ALBEDEXLoggingThresholds enLogThreshold,string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, GalribexLoggers enSource )
        {
            bool bReturn = false;

            try
            {
                switch( enLogAtLevel )
                {
                    case _ALBEDEXLoggingLevel.LogLevel1:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogType1 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.LogLevel2:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogType2 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.LogLevel3:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogType3 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.Diagnostic:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogDiagnostic ) == 0 )
                            return false;
                        break;
                }

                switch( m_enWhereToLog )
                {
                    case _ALBEDEXLoggingTypes.enGlsLogTypeConsole:
                        Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeFile:
                        Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeDatabase:
                        SendLoggingToDatabase( System.DateTime.Now.ToString() + ": " + szMessage, enLogAtLevel, enSource.ToString() );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeDebugWindow:
                        SendLoggingToDebugWindow( szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeEventLog:
                        m_szRunningLog += szMessage;
                        string szMessageText = m_szRunningLog;
                        szMessageText = enSource.ToString() + ": " + szMessageText;

                        FlushLogFile( szMessageText );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeSpecial:
                        {
                            SendLoggingToSpecial( szMessage, enLogAtLevel, enSource.ToString() );
                            break;
                        }
                }
            }
            catch
            {
                return false;
            }

            return bReturn;
        }

        /// <summary>
        /// String-source variant: event-log text is flushed at once, with the source in front only
        /// when it is non-empty. In Special mode an empty source is treated as "ProgramFlow".
        /// </summary>
        public bool LogThisMessageWithThreshold( _ALBEDEXLoggingThresholds enLogThreshold, string szMessage, _ALBEDEXLoggingLevel enLogAtLevel, string sSource )
        {
            bool bReturn = false;

            try
            {
                switch( enLogAtLevel )
                {
                    case _ALBEDEXLoggingLevel.LogLevel1:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogType1 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.LogLevel2:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogType2 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.LogLevel3:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogType3 ) == 0 )
                            return false;
                        break;
                    case _ALBEDEXLoggingLevel.Diagnostic:
                        if( ( enLogThreshold & _ALBEDEXLoggingThresholds.enLogDiagnostic ) == 0 )
                            return false;
                        break;
                }

                switch( m_enWhereToLog )
                {
                    case _ALBEDEXLoggingTypes.enGlsLogTypeConsole:
                        Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeFile:
                        Console.WriteLine( System.DateTime.Now.ToString() + ": " + szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeDatabase:
                        SendLoggingToDatabase( System.DateTime.Now.ToString() + ": " + szMessage, enLogAtLevel, sSource );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeDebugWindow:
                        SendLoggingToDebugWindow( szMessage );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeEventLog:
                        m_szRunningLog += szMessage;
                        string szMessageText = m_szRunningLog;
                        FlushLogFile( string.IsNullOrEmpty( sSource ) ? szMessageText : sSource + ": " + szMessageText );
                        break;
                    case _ALBEDEXLoggingTypes.enGlsLogTypeSpecial:
                        {
                            SendLoggingToSpecial( szMessage, enLogAtLevel, sSource );
                            break;
                        }
                }
            }
            catch
            {
                return false;
            }

            return bReturn;
        }
        #endregion
    }
}
