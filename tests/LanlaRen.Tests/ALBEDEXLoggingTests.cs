/*
 * Drives ALBEDEXLogging through the TracerX stub and reads back the text file the stub appends to.
 * This checks threshold filtering, the method block lines, exception ordering and enum description
 * parsing.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using Xunit;
using Th = LanlaRen.ALBEDEXLogging._ALBEDEXLoggingThresholds;
using Lv = LanlaRen.ALBEDEXLogging._ALBEDEXLoggingLevel;

namespace LanlaRen.Tests
{
    // The TracerX loggers are process-wide, so every logging case runs in this one class.
    public class ALBEDEXLoggingTests
    {
        /// <summary>
        /// Deletes the log file after InitializeLogging, so each case reads only the lines it
        /// writes itself. Each case also passes its own file name.
        /// </summary>
        private static ALBEDEXLogging Start(Th threshold, string file)
        {
            var log = new ALBEDEXLogging();
            log.InitializeLogging(threshold, ALBEDEXLogging._ALBEDEXLoggingTypes.enGlsLogTypeSpecial, file, "", "Tests");
            if (File.Exists(TracerX.Logger.LogFilePath)) File.Delete(TracerX.Logger.LogFilePath);
            return log;
        }

        private static string Written() { return File.ReadAllText(TracerX.Logger.LogFilePath); }

        [Fact]
        public void MessagesAtOrAboveTheThresholdAreWrittenAndOthersAreNot()
        {
            var log = Start(Th.enLogType1 | Th.enLogType2, "lanla-threshold");
            log.LogThisMessage("info line", Lv.LogLevel2, "Events");
            // LogLevel3 is outside enLogType1 | enLogType2, so the call returns false and nothing
            // is written.
            Assert.False(log.LogThisMessage("debug line", Lv.LogLevel3, "Events"));
            log.LogThisMessageWithThreshold(Th.enLogType1, "warn line", Lv.LogLevel1, "Commands");
            // With the per-call threshold enLogType1, LogLevel1 passes but LogLevel2 is filtered
            // out.
            log.LogThisMessageWithThreshold(Th.enLogType1, "filtered line", Lv.LogLevel2, "Commands");

            string text = Written();
            Assert.Contains("Events: info line", text);
            Assert.Contains("Commands: warn line", text);
            Assert.DoesNotContain("debug line", text);
            Assert.DoesNotContain("filtered line", text);
        }

        [Fact]
        public void StartAndStopMethodOpenAndCloseOneBlock()
        {
            var log = Start(Th.enLogEverything, "lanla-method");
            log.StartMethod(Lv.LogLevel2, "DoWork", "Program Flow");
            log.StopMethod(Lv.LogLevel2, "DoWork", "Program Flow");

            var lines = File.ReadAllLines(TracerX.Logger.LogFilePath);
            // The stub's Call writes "{ " + name and its CallEnder writes "} " + name. The double
            // space shows the block name is " >>> METHOD >>> DoWork", and the closing line shows
            // StopMethod ended the same block.
            Assert.Contains(lines, l => l.EndsWith("{  >>> METHOD >>> DoWork"));
            Assert.Contains(lines, l => l.EndsWith("------------* DoWork *------------"));
            Assert.Contains(lines, l => l.EndsWith("}  >>> METHOD >>> DoWork"));
        }

        [Fact]
        public void ExceptionsGoToTheExceptionsLoggerInnermostFirst()
        {
            var log = Start(Th.enLogEverything, "lanla-exception");
            log.HandleException(this, new InvalidOperationException("outer", new ArgumentException("inner")));
            log.LogException("plain", "at Somewhere");

            string text = Written();
            int inner = text.IndexOf("ALBEDEX EXCEPTION: inner");
            Assert.True(inner >= 0 && inner < text.IndexOf("ALBEDEX EXCEPTION: outer"));
            // In the stub's line format, "Fatal" padded to seven characters is followed by the
            // bracketed thread name. "Tests" got there through InitializeLogging's last argument,
            // and "Exceptions and Errors" is the logger name.
            Assert.Contains("Fatal   [Tests] Exceptions and Errors: ALBEDEX EXCEPTION: inner", text);
            Assert.Contains("Error   [Tests] Exceptions and Errors: plain", text);
        }
    }

    public class ALBEDEXEnumParserTests
    {
        [Fact]
        public void DetailsComeFromDescriptionsInValueOrder()
        {
            var details = ALBEDEXEnumParser.GetDetailsFromEnum(typeof(ALBEDEXLogging._ALBEDEXLoggingLevels));
            // Keys come back in ascending value order, and index 1 pairs the enum name with its
            // Description text.
            Assert.Equal(new[] { 0, 1, 2, 3, 4, 5 }, details.Select(d => d.EnumKey));
            Assert.Equal("Minimal Logging", details[1].EnumDescription);
            Assert.Equal("enGlsLogMinimal", details[1].EnumName);
        }
    }
}
