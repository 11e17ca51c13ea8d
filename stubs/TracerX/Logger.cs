// Stand-in for the TracerX logging library, which no registry serves. It keeps only the members
// the project calls: named loggers with a trace level per destination, and Fatal..Verbose writing
// one text line to each destination whose level lets it through (the text file in the directory
// set, the console, the debug output). The binary-file settings are held and write the same text.
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;

namespace TracerX
{
    /// <summary>
    /// Loggers are cached by name in a locked dictionary, but all of them share one BinaryFile and
    /// one FileSettings, so one directory and file name serve every logger; TextFileLogging is the
    /// same object as FileLogging. BinaryFile.Open here only creates the log directory, returning
    /// false if that throws, and opens no binary file. Because BinaryFileTraceLevel starts at Info,
    /// Fatal through Info lines reach the .txt file even while TextFileTraceLevel stays Off.
    /// </summary>
    public enum TraceLevel { Undefined, Off, Fatal, Error, Warn, Info, Debug, Verbose }

    /// <summary>Returned by the ...Call forms; Dispose writes the call's closing line.</summary>
    public class CallEnder : IDisposable
    {
        private readonly Logger m_Logger;
        private readonly TraceLevel m_Level;
        private readonly string m_Name;
        private bool m_Ended;

        internal CallEnder(Logger logger, TraceLevel level, string name)
        {
            m_Logger = logger; m_Level = level; m_Name = name;
        }

        public void Dispose()
        {
            if (m_Ended) return;
            m_Ended = true;
            m_Logger.Write(m_Level, "} " + m_Name);
        }
    }

    public class BinaryFile
    {
        public string Name { get; set; }
        public uint Archives { get; set; }
        public uint MaxSizeMb { get; set; }

        /// <summary>Opens the log file that every logger's text lines go to.</summary>
        public bool Open()
        {
            try
            {
                Directory.CreateDirectory(Logger.FileLogging.ExpandedDirectory);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }

    public class Logger
    {
        public class FileSettings
        {
            public string Directory { get; set; } = "%EXEDIR%";
            public string Name { get; set; }

            internal string ExpandedDirectory
            {
                get
                {
                    return Directory.Replace("%EXEDIR%", AppDomain.CurrentDomain.BaseDirectory)
                                    .Replace('\\', Path.DirectorySeparatorChar);
                }
            }
        }

        public static readonly FileSettings FileLogging = new FileSettings();
        public static readonly FileSettings TextFileLogging = FileLogging;
        public static readonly Logger StandardData = new Logger("StandardData");
        public static readonly Logger Current = new Logger("Root");
        public static BinaryFile DefaultBinaryFile { get { return StandardData.BinaryFile; } }

        [ThreadStatic] private static string t_ThreadName;
        public static string ThreadName { get { return t_ThreadName; } set { t_ThreadName = value; } }

        private static readonly Dictionary<string, Logger> s_Loggers = new Dictionary<string, Logger>();
        private static readonly object s_FileLock = new object();

        public string Name { get; private set; }
        public BinaryFile BinaryFile { get { return s_BinaryFile; } }
        private static readonly BinaryFile s_BinaryFile = new BinaryFile();

        public TraceLevel BinaryFileTraceLevel { get; set; } = TraceLevel.Info;
        public TraceLevel TextFileTraceLevel { get; set; } = TraceLevel.Off;
        public TraceLevel ConsoleTraceLevel { get; set; } = TraceLevel.Off;
        public TraceLevel DebugTraceLevel { get; set; } = TraceLevel.Off;
        public TraceLevel EventLogTraceLevel { get; set; } = TraceLevel.Off;

        private Logger(string name) { Name = name; }

        public static Logger GetLogger(string name)
        {
            lock (s_Loggers)
            {
                Logger logger;
                if (!s_Loggers.TryGetValue(name, out logger))
                    s_Loggers[name] = logger = new Logger(name);
                return logger;
            }
        }

        /// <summary>The file that the text lines go to: the binary file's name, else the file logging name.</summary>
        public static string LogFilePath
        {
            get
            {
                string name = s_BinaryFile.Name ?? FileLogging.Name ?? Path.GetFileNameWithoutExtension(AppDomain.CurrentDomain.FriendlyName);
                return Path.Combine(FileLogging.ExpandedDirectory, name + ".txt");
            }
        }

        public void Fatal(params object[] msg) { Write(TraceLevel.Fatal, Join(msg)); }
        public void Error(params object[] msg) { Write(TraceLevel.Error, Join(msg)); }
        public void Warn(params object[] msg) { Write(TraceLevel.Warn, Join(msg)); }
        public void Info(params object[] msg) { Write(TraceLevel.Info, Join(msg)); }
        public void Debug(params object[] msg) { Write(TraceLevel.Debug, Join(msg)); }
        public void Verbose(params object[] msg) { Write(TraceLevel.Verbose, Join(msg)); }

        public CallEnder FatalCall(string name) { return Call(TraceLevel.Fatal, name); }
        public CallEnder ErrorCall(string name) { return Call(TraceLevel.Error, name); }
        public CallEnder WarnCall(string name) { return Call(TraceLevel.Warn, name); }
        public CallEnder InfoCall(string name) { return Call(TraceLevel.Info, name); }
        public CallEnder DebugCall(string name) { return Call(TraceLevel.Debug, name); }
        public CallEnder VerboseCall(string name) { return Call(TraceLevel.Verbose, name); }

        private CallEnder Call(TraceLevel level, string name)
        {
            Write(level, "{ " + name);
            return new CallEnder(this, level, name);
        }

        private static string Join(object[] msg)
        {
            return msg == null ? "" : string.Concat(msg);
        }

        internal void Write(TraceLevel level, string text)
        {
            string line = string.Format("{0:yyyy-MM-dd HH:mm:ss.fff} {1,-7} [{2}] {3}: {4}",
                DateTime.Now, level, ThreadName ?? Thread.CurrentThread.ManagedThreadId.ToString(), Name, text);
            if (Passes(level, TextFileTraceLevel) || Passes(level, BinaryFileTraceLevel))
            {
                lock (s_FileLock)
                {
                    try
                    {
                        Directory.CreateDirectory(FileLogging.ExpandedDirectory);
                        File.AppendAllText(LogFilePath, line + Environment.NewLine);
                    }
                    catch (IOException) { }
                    catch (UnauthorizedAccessException) { }
                }
            }
            if (Passes(level, ConsoleTraceLevel)) Console.WriteLine(line);
            if (Passes(level, DebugTraceLevel)) System.Diagnostics.Debug.WriteLine(line);
        }

        private static bool Passes(TraceLevel level, TraceLevel threshold)
        {
            return threshold > TraceLevel.Off && level <= threshold;
        }
    }
}
