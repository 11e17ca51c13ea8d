/*
 * Defines the choices for event video recording settings as enums. Each member carries a
 * System.ComponentModel Description text, and its numeric value encodes the setting itself: a
 * count of seconds, minutes, frames per second, rows, columns or photos back. Every enum is tagged
 * with a TypeConverter attribute naming EnumDescriptionAttribute, so TypeDescriptor.GetConverter
 * returns that type for these enums. Several enums reserve a value for following the system
 * setting, -1 in some and 0 in others, so code that tests for it must compare against the member,
 * not a fixed number. No enum carries Flags, so each value is a single choice and not a bit set.
 */
namespace ZenreRix
{
    using System.ComponentModel;

    // Master EVR, (Event Video Recording) enumerators.
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRPreAlarmBuffer
    {
        /// <summary>
        /// Values are whole seconds of video kept before an alarm, and -1 defers to the system
        /// setting. default(EVRPreAlarmBuffer) is 0, so a field that was never assigned means
        /// NoPreRecording, not UseSystemDefault.
        /// </summary>
        [Description("Use System Setting (default)")]
        UseSystemDefault = -1,
        /// <summary>
        /// 0 turns pre-alarm capture off, which is distinct from -1, where the system value
        /// decides.
        /// </summary>
        [Description("No pre-alarm recording.")]
        NoPreRecording = 0,
        /// <summary>
        /// From here each member's value is its second count, so casting to int gives the seconds
        /// directly: (int)EVRPreAlarmBuffer.RecordPre15Seconds is 15.
        /// </summary>
        [Description("1 Second ")]
        RecordPre1Second = 1,
        [Description("2 Seconds")]
        RecordPre2Seconds = 2,
        [Description("3 Seconds")]
        RecordPre3Seconds = 3,
        [Description("4 Seconds")]
        RecordPre4Seconds = 4,
        [Description("5 Seconds")]
        RecordPre5Seconds = 5,
        [Description("6 Seconds")]
        RecordPre6Seconds = 6,
        [Description("7 Seconds")]
        RecordPre7Seconds = 7,
        [Description("8 Seconds")]
        RecordPre8Seconds = 8,
        [Description("9 Seconds")]
        RecordPre9Seconds = 9,
        [Description("10 Seconds")]
        RecordPre10Seconds = 10,
        [Description("11 Seconds")]
        RecordPre11Second = 11,
        [Description("12 Seconds")]
        RecordPre12Seconds = 12,
        [Description("13 Seconds")]
        RecordPre13Seconds = 13,
        [Description("14 Seconds")]
        RecordPre14Seconds = 14,
        [Description("15 Seconds")]
        RecordPre15Seconds = 15,
        [Description("16 Seconds")]
        RecordPre16Seconds = 16,
        [Description("17 Seconds")]
        RecordPre17Seconds = 17,
        [Description("18 Seconds")]
        RecordPre18Seconds = 18,
        [Description("19 Seconds")]
        RecordPre19Seconds = 19,
        [Description("20 Seconds")]
        RecordPre20Seconds = 20,
        [Description("21 Seconds")]
        RecordPre21Second = 21,
        [Description("22 Seconds")]
        RecordPre22Seconds = 22,
        [Description("23 Seconds")]
        RecordPre23Seconds = 23,
        [Description("24 Seconds")]
        RecordPre24Seconds = 24,
        [Description("25 Seconds")]
        RecordPre25Seconds = 25,
        [Description("26 Seconds")]
        RecordPre26Seconds = 26,
        [Description("27 Seconds")]
        RecordPre27Seconds = 27,
        [Description("28 Seconds")]
        RecordPre28Seconds = 28,
        [Description("29 Seconds")]
        RecordPre29Seconds = 29,
        [Description("30 Seconds")]
        RecordPre30Seconds = 30,
        [Description("31 Seconds")]
        RecordPre31Second = 31,
        [Description("32 Seconds")]
        RecordPre32Seconds = 32,
        [Description("33 Seconds")]
        RecordPre33Seconds = 33,
        [Description("34 Seconds")]
        RecordPre34Seconds = 34,
        [Description("35 Seconds")]
        RecordPre35Seconds = 35,
        [Description("36 Seconds")]
        RecordPre36Seconds = 36,
        [Description("37 Seconds")]
        RecordPre37Seconds = 37,
        [Description("38 Seconds")]
        RecordPre38Seconds = 38,
        [Description("39 Seconds")]
        RecordPre39Seconds = 39,
        [Description("40 Seconds")]
        RecordPre40Seconds = 40,
        [Description("41 Seconds")]
        RecordPre41Second = 41,
        [Description("42 Seconds")]
        RecordPre42Seconds = 42,
        [Description("43 Seconds")]
        RecordPre43Seconds = 43,
        [Description("44 Seconds")]
        RecordPre44Seconds = 44,
        [Description("45 Seconds")]
        RecordPre45Seconds = 45,
        [Description("46 Seconds")]
        RecordPre46Seconds = 46,
        [Description("47 Seconds")]
        RecordPre47Seconds = 47,
        [Description("48 Seconds")]
        RecordPre48Seconds = 48,
        [Description("49 Seconds")]
        RecordPre49Seconds = 49,
        [Description("50 Seconds")]
        RecordPre50Seconds = 50,
        [Description("51 Seconds")]
        RecordPre51Second = 51,
        [Description("52 Seconds")]
        RecordPre52Seconds = 52,
        [Description("53 Seconds")]
        RecordPre53Seconds = 53,
        [Description("54 Seconds")]
        RecordPre54Seconds = 54,
        [Description("55 Seconds")]
        RecordPre55Seconds = 55,
        [Description("56 Seconds")]
        RecordPre56Seconds = 56,
        [Description("57 Seconds")]
        RecordPre57Seconds = 57,
        [Description("58 Seconds")]
        RecordPre58Seconds = 58,
        [Description("59 Seconds")]
        RecordPre59Seconds = 59,
        /// <summary>
        /// 60 is the largest named value. Casting a larger int such as 61 to this enum still
        /// compiles and runs, but it gives an unnamed value: Enum.IsDefined returns false for it,
        /// and it has no Description.
        /// </summary>
        [Description("60 Seconds")]
        RecordPre60Seconds = 60,
    }
    /// <summary>
    /// Same numbering as EVRPreAlarmBuffer, for the time recorded after an alarm: -1 for the system
    /// setting, 0 for none, and 1 to 60 for that many seconds. The two are separate types, so a pre
    /// value must pass through int to become a post value. For example,
    /// (EVRPostAlarmBuffer)(int)EVRPreAlarmBuffer.RecordPre5Seconds gives RecordPost5Seconds. The
    /// default, 0, is NoPostRecording.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRPostAlarmBuffer
    {
        [Description("Use System Setting (default)")]
        UseSystemDefault = -1,
        /// <summary>
        /// 0 records nothing after the alarm, while -1 leaves the length to the system setting.
        /// </summary>
        [Description("No post-alarm recording.")]
        NoPostRecording = 0,
        /// <summary>
        /// Value 1 is one second, and each later member adds one second, up to RecordPost60Seconds
        /// at 60.
        /// </summary>
        [Description("1 Second  ")]
        RecordPost1Second = 1,
        [Description("2 Seconds")]
        RecordPost2Seconds = 2,
        [Description("3 Seconds")]
        RecordPost3Seconds = 3,
        [Description("4 Seconds")]
        RecordPost4Seconds = 4,
        [Description("5 Seconds")]
        RecordPost5Seconds = 5,
        [Description("6 Seconds")]
        RecordPost6Seconds = 6,
        [Description("7 Seconds")]
        RecordPost7Seconds = 7,
        [Description("8 Seconds")]
        RecordPost8Seconds = 8,
        [Description("9 Seconds")]
        RecordPost9Seconds = 9,
        [Description("10 Seconds")]
        RecordPost10Seconds = 10,
        [Description("11 Seconds")]
        RecordPost11Second = 11,
        [Description("12 Seconds")]
        RecordPost12Seconds = 12,
        [Description("13 Seconds")]
        RecordPost13Seconds = 13,
        [Description("14 Seconds")]
        RecordPost14Seconds = 14,
        [Description("15 Seconds")]
        RecordPost15Seconds = 15,
        [Description("16 Seconds")]
        RecordPost16Seconds = 16,
        [Description("17 Seconds")]
        RecordPost17Seconds = 17,
        [Description("18 Seconds")]
        RecordPost18Seconds = 18,
        [Description("19 Seconds")]
        RecordPost19Seconds = 19,
        [Description("20 Seconds")]
        RecordPost20Seconds = 20,
        [Description("21 Seconds")]
        RecordPost21Second = 21,
        [Description("22 Seconds")]
        RecordPost22Seconds = 22,
        [Description("23 Seconds")]
        RecordPost23Seconds = 23,
        [Description("24 Seconds")]
        RecordPost24Seconds = 24,
        [Description("25 Seconds")]
        RecordPost25Seconds = 25,
        [Description("26 Seconds")]
        RecordPost26Seconds = 26,
        [Description("27 Seconds")]
        RecordPost27Seconds = 27,
        [Description("28 Seconds")]
        RecordPost28Seconds = 28,
        [Description("29 Seconds")]
        RecordPost29Seconds = 29,
        [Description("30 Seconds")]
        RecordPost30Seconds = 30,
        [Description("31 Seconds")]
        RecordPost31Second = 31,
        [Description("32 Seconds")]
        RecordPost32Seconds = 32,
        [Description("33 Seconds")]
        RecordPost33Seconds = 33,
        [Description("34 Seconds")]
        RecordPost34Seconds = 34,
        [Description("35 Seconds")]
        RecordPost35Seconds = 35,
        [Description("36 Seconds")]
        RecordPost36Seconds = 36,
        [Description("37 Seconds")]
        RecordPost37Seconds = 37,
        [Description("38 Seconds")]
        RecordPost38Seconds = 38,
        [Description("39 Seconds")]
        RecordPost39Seconds = 39,
        [Description("40 Seconds")]
        RecordPost40Seconds = 40,
        [Description("41 Seconds")]
        RecordPost41Second = 41,
        [Description("42 Seconds")]
        RecordPost42Seconds = 42,
        [Description("43 Seconds")]
        RecordPost43Seconds = 43,
        [Description("44 Seconds")]
        RecordPost44Seconds = 44,
        [Description("45 Seconds")]
        RecordPost45Seconds = 45,
        [Description("46 Seconds")]
        RecordPost46Seconds = 46,
        [Description("47 Seconds")]
        RecordPost47Seconds = 47,
        [Description("48 Seconds")]
        RecordPost48Seconds = 48,
        [Description("49 Seconds")]
        RecordPost49Seconds = 49,
        [Description("50 Seconds")]
        RecordPost50Seconds = 50,
        [Description("51 Seconds")]
        RecordPost51Second = 51,
        [Description("52 Seconds")]
        RecordPost52Seconds = 52,
        [Description("53 Seconds")]
        RecordPost53Seconds = 53,
        [Description("54 Seconds")]
        RecordPost54Seconds = 54,
        [Description("55 Seconds")]
        RecordPost55Seconds = 55,
        [Description("56 Seconds")]
        RecordPost56Seconds = 56,
        [Description("57 Seconds")]
        RecordPost57Seconds = 57,
        [Description("58 Seconds")]
        RecordPost58Seconds = 58,
        [Description("59 Seconds")]
        RecordPost59Seconds = 59,
        /// <summary>
        /// Upper end of the post-alarm range; an int above 60 cast in is not a named member.
        /// </summary>
        [Description("60 Seconds")]
        RecordPost60Seconds = 60,
    }
    /// <summary>
    /// Length of the rolling video buffer in whole minutes, from 1 to 30, with -1 for the system
    /// setting. The unit here is minutes, so the same integer 5 means five minutes in this enum but
    /// five seconds in EVRPreAlarmBuffer.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRBufferLength
    {
        [Description("Use System Setting (default)")]
        UseSystemDefault = -1,
        /// <summary>
        /// 0 keeps no buffer at all, and its Description warns that rewinding is then not possible.
        /// </summary>
        [Description("None (Will not be able to rewind video!)")]
        NoBuffer = 0,
        /// <summary>
        /// The value equals the minutes: Buffer1Minute is 1 and Buffer30Minutes is 30. For any
        /// member above 0, TimeSpan.FromMinutes((int)value) gives the length, e.g. 15 minutes for
        /// Buffer15Minutes. The two members at or below 0 are not lengths and need handling first.
        /// </summary>
        [Description("1 Minute")]
        Buffer1Minute = 1,
        [Description("2 Minutes")]
        Buffer2Minutes = 2,
        [Description("3 Minutes")]
        Buffer3Minutes = 3,
        [Description("4 Minutes")]
        Buffer4Minutes = 4,
        [Description("5 Minutes")]
        Buffer5Minutes = 5,
        [Description("6 Minutes")]
        Buffer6Minutes = 6,
        [Description("7 Minutes")]
        Buffer7Minutes = 7,
        [Description("8 Minutes")]
        Buffer8Minutes = 8,
        [Description("9 Minutes")]
        Buffer9Minutes = 9,
        [Description("10 Minutes")]
        Buffer10Minutes = 10,
        [Description("11 Minutes")]
        Buffer11Minutes = 11,
        [Description("12 Minutes")]
        Buffer12Minutes = 12,
        [Description("13 Minutes")]
        Buffer13Minutes = 13,
        [Description("14 Minutes")]
        Buffer14Minutes = 14,
        [Description("15 Minutes")]
        Buffer15Minutes = 15,
        [Description("16 Minutes")]
        Buffer16Minutes = 16,
        [Description("17 Minutes")]
        Buffer17Minutes = 17,
        [Description("18 Minutes")]
        Buffer18Minutes = 18,
        [Description("19 Minutes")]
        Buffer19Minutes = 19,
        [Description("20 Minutes")]
        Buffer20Minutes = 20,
        [Description("21 Minutes")]
        Buffer21Minutes = 21,
        [Description("22 Minutes")]
        Buffer22Minutes = 22,
        [Description("23 Minutes")]
        Buffer23Minutes = 23,
        [Description("24 Minutes")]
        Buffer24Minutes = 24,
        [Description("25 Minutes")]
        Buffer25Minutes = 25,
        [Description("26 Minutes")]
        Buffer26Minutes = 26,
        [Description("27 Minutes")]
        Buffer27Minutes = 27,
        [Description("28 Minutes")]
        Buffer28Minutes = 28,
        [Description("29 Minutes")]
        Buffer29Minutes = 29,
        /// <summary>
        /// 30 is the largest named buffer length.
        /// </summary>
        [Description("30 Minutes")]
        Buffer30Minutes = 30,
    }
    /// <summary>
    /// Chooses how buffered frames are stored. Here 0 is the system setting, so
    /// default(EVRBufferType) is UseSystemDefault, unlike the alarm and length enums, where the
    /// default means none. Each member exposes its Description text independently of its name, so
    /// code that shows or matches labels must read the attribute rather than the name.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRBufferType
    {
        [Description("Use System Setting (default)")]
        UseSystemDefault = 0,
        [Description("Low Quality Interpolation")]
        StoreRawFormat = 1,
        [Description("Nearest Neighbor Interpolation (WORST)")]
        StoreAsBitmap = 2,
        [Description("High Quality bilinear Interpolation")]
        StoreAsJPEG = 3,
        /// <summary>
        /// 4 is the highest value; a stored number outside 0 to 4 maps to no member.
        /// </summary>
        [Description("High Quality bicubic Interpolation (BEST)")]
        StoreAsAVI = 4,
    }
    /// <summary>
    /// Row count for a composite layout; each member's value is the count itself, from 1 to 5.
    /// There is no member for 0, so default(EVRCompositeRows) is an unnamed 0, and code reading an
    /// unassigned field gets a value outside the listed choices.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRCompositeRows
    {
        [Description("1 Row")]
        EVRRows1 = 1,
        [Description("2 Rows")]
        EVRRows2 = 2,
        [Description("3 Rows")]
        EVRRows3 = 3,
        [Description("4 Rows")]
        EVRRows4 = 4,
        [Description("5 Rows")]
        EVRRows5 = 5,
    }
    /// <summary>
    /// Column counterpart of EVRCompositeRows, with the same 1 to 5 values and the same unnamed
    /// default of 0. (int)EVRCompositeCols.EVRCols3 is 3.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRCompositeCols
    {
        [Description("1 Column")]
        EVRCols1 = 1,
        [Description("2 Columns")]
        EVRCols2 = 2,
        [Description("3 Columns")]
        EVRCols3 = 3,
        [Description("4 Columns")]
        EVRCols4 = 4,
        [Description("5 Columns")]
        EVRCols5 = 5,
    }
    /// <summary>
    /// Display rate in frames per second, where the value is the rate itself from 1 to 50, and 0
    /// means full camera rate rather than zero frames. A caller that turns the value into an
    /// interval by division must handle 0 first: 1000 / 25 gives 40 ms for FrameRate25, while
    /// FullRates would divide by zero.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRDisplayRates
    {
        [Description("Full Camera Rates")]
        FullRates = 0,
        /// <summary>
        /// 1 is the slowest named rate, and each following member adds one frame per second.
        /// </summary>
        [Description("Frame Rate 1 per Second")]
        FrameRate1 = 1,
        [Description("Frame Rate 2 per Second")]
        FrameRate2 = 2,
        [Description("Frame Rate 3 per Second")]
        FrameRate3 = 3,
        [Description("Frame Rate 4 per Second")]
        FrameRate4 = 4,
        [Description("Frame Rate 5 per Second")]
        FrameRate5 = 5,
        [Description("Frame Rate 6 per Second")]
        FrameRate6 = 6,
        [Description("Frame Rate 7 per Second")]
        FrameRate7 = 7,
        [Description("Frame Rate 8 per Second")]
        FrameRate8 = 8,
        [Description("Frame Rate 9 per Second")]
        FrameRate9 = 9,
        [Description("Frame Rate 10 per Second")]
        FrameRate10 = 10,
        [Description("Frame Rate 11 per Second")]
        FrameRate11 = 11,
        [Description("Frame Rate 12 per Second")]
        FrameRate12 = 12,
        [Description("Frame Rate 13 per Second")]
        FrameRate13 = 13,
        [Description("Frame Rate 14 per Second")]
        FrameRate14 = 14,
        [Description("Frame Rate 15 per Second")]
        FrameRate15 = 15,
        [Description("Frame Rate 16 per Second")]
        FrameRate16 = 16,
        [Description("Frame Rate 17 per Second")]
        FrameRate17 = 17,
        [Description("Frame Rate 18 per Second")]
        FrameRate18 = 18,
        [Description("Frame Rate 19 per Second")]
        FrameRate19 = 19,
        [Description("Frame Rate 20 per Second")]
        FrameRate20 = 20,
        [Description("Frame Rate 21 per Second")]
        FrameRate21 = 21,
        [Description("Frame Rate 22 per Second")]
        FrameRate22 = 22,
        [Description("Frame Rate 23 per Second")]
        FrameRate23 = 23,
        [Description("Frame Rate 24 per Second")]
        FrameRate24 = 24,
        [Description("Frame Rate 25 per Second")]
        FrameRate25 = 25,
        [Description("Frame Rate 26 per Second")]
        FrameRate26 = 26,
        [Description("Frame Rate 27 per Second")]
        FrameRate27 = 27,
        [Description("Frame Rate 28 per Second")]
        FrameRate28 = 28,
        [Description("Frame Rate 29 per Second")]
        FrameRate29 = 29,
        [Description("Frame Rate 30 per Second")]
        FrameRate30 = 30,
        [Description("Frame Rate 31 per Second")]
        FrameRate31 = 31,
        [Description("Frame Rate 32 per Second")]
        FrameRate32 = 32,
        [Description("Frame Rate 33 per Second")]
        FrameRate33 = 33,
        [Description("Frame Rate 34 per Second")]
        FrameRate34 = 34,
        [Description("Frame Rate 35 per Second")]
        FrameRate35 = 35,
        [Description("Frame Rate 36 per Second")]
        FrameRate36 = 36,
        [Description("Frame Rate 37 per Second")]
        FrameRate37 = 37,
        [Description("Frame Rate 38 per Second")]
        FrameRate38 = 38,
        [Description("Frame Rate 39 per Second")]
        FrameRate39 = 39,
        [Description("Frame Rate 40 per Second")]
        FrameRate40 = 40,
        [Description("Frame Rate 41 per Second")]
        FrameRate41 = 41,
        [Description("Frame Rate 42 per Second")]
        FrameRate42 = 42,
        [Description("Frame Rate 43 per Second")]
        FrameRate43 = 43,
        [Description("Frame Rate 44 per Second")]
        FrameRate44 = 44,
        [Description("Frame Rate 45 per Second")]
        FrameRate45 = 45,
        [Description("Frame Rate 46 per Second")]
        FrameRate46 = 46,
        [Description("Frame Rate 47 per Second")]
        FrameRate47 = 47,
        [Description("Frame Rate 48 per Second")]
        FrameRate48 = 48,
        [Description("Frame Rate 49 per Second")]
        FrameRate49 = 49,
        /// <summary>
        /// 50 is the fastest named rate; FullRates at 0 is the only member not tied to a fixed
        /// number.
        /// </summary>
        [Description("Frame Rate 50 per Second")]
        FrameRate50 = 50,
    }
    /// <summary>
    /// Selects a stored photo by how far back it lies from the newest. Value 0 is the most recent,
    /// and value n is n photos older, so MostRecent_3 (value 3) is the fourth newest. Values run 0
    /// to 24, which gives 25 choices, and 0 is also default(EVRPhotoNumber).
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRPhotoNumber
    {
        [Description("Most Recent")]
        MostRecent = 0,
        [Description("Most Recent -1")]
        MostRecent_1 = 1,
        [Description("Most Recent -2")]
        MostRecent_2 = 2,
        [Description("Most Recent -3")]
        MostRecent_3 = 3,
        [Description("Most Recent -4")]
        MostRecent_4 = 4,
        [Description("Most Recent -5")]
        MostRecent_5 = 5,
        [Description("Most Recent -6")]
        MostRecent_6 = 6,
        [Description("Most Recent -7")]
        MostRecent_7 = 7,
        [Description("Most Recent -8")]
        MostRecent_8 = 8,
        [Description("Most Recent -9")]
        MostRecent_9 = 9,
        [Description("Most Recent -10")]
        MostRecent_10 = 10,
        [Description("Most Recent -11")]
        MostRecent_11 = 11,
        [Description("Most Recent -12")]
        MostRecent_12 = 12,
        [Description("Most Recent -13")]
        MostRecent_13 = 13,
        [Description("Most Recent -14")]
        MostRecent_14 = 14,
        [Description("Most Recent -15")]
        MostRecent_15 = 15,
        [Description("Most Recent -16")]
        MostRecent_16 = 16,
        [Description("Most Recent -17")]
        MostRecent_17 = 17,
        [Description("Most Recent -18")]
        MostRecent_18 = 18,
        [Description("Most Recent -19")]
        MostRecent_19 = 19,
        [Description("Most Recent -20")]
        MostRecent_20 = 20,
        [Description("Most Recent -21")]
        MostRecent_21 = 21,
        [Description("Most Recent -22")]
        MostRecent_22 = 22,
        [Description("Most Recent -23")]
        MostRecent_23 = 23,
        /// <summary>
        /// 24 is the oldest photo a member can name.
        /// </summary>
        [Description("Most Recent -24")]
        MostRecent_24 = 24,
    }
    /// <summary>
    /// File formats for saved snapshots. The members have no explicit values, so by C# rules bmp is
    /// 0, gif 1, jpg 2, png 3 and wmf 4. Inserting or reordering members shifts these numbers and
    /// changes the meaning of any value already stored as an integer. The names are lowercase, so
    /// ToString() returns text such as "jpg".
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EvrSnapshotFormat
    {
        /// <summary>
        /// Bitmap file
        /// </summary>
        [Description("Bitmap file")]
        bmp,

        /// <summary>
        /// GIF file
        /// </summary>
        [Description("GIF file")]
        gif,

        /// <summary>
        /// Jeg file
        /// </summary>
        [Description("JPEG file")]
        jpg,

        /// <summary>
        /// PNG file
        /// </summary>
        [Description("PNG file")]
        png,

        /// <summary>
        /// WMF file
        /// </summary>
        [Description("WMF file")]
        wmf
    }
    /// <summary>
    /// Recording mode for an event. Values are implicit: UseSystemDefault is 0 and also
    /// default(EVRRecording), followed by RecordAsVideoClip at 1, RecordAsSnapshot at 2 and
    /// RecordAsSnapshotBurst at 3. Adding a member anywhere but the end renumbers every member
    /// after it.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRRecording
    {
        /// <summary>
        /// Use the current system settings (default).
        /// </summary>
        [Description("Use System Setting (default)")]
        UseSystemDefault,

        /// <summary>
        /// Record video as a clip.
        /// </summary>
        [Description("Record as a Video Clip")]
        RecordAsVideoClip,

        /// <summary>
        /// Record a snapshot for a single event.
        /// </summary>
        [Description("Record as a Snapshot")]
        RecordAsSnapshot,

        /// <summary>
        /// Record a series of snapshots.
        /// </summary>
        [Description("Record as SnapshotBurst, (series of Snapshots)")]
        RecordAsSnapshotBurst
    }
    /// <summary>
    /// Filter for which transactions show a photo: 0 for any, 1 for granted only, 2 for denied
    /// only. These are plain choices, not flags, so "granted or denied" is expressed by
    /// AnyTransaction alone. Combining 1 | 2 gives 3, which has no member.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRPhotoShowOn
    {
        [Description("Any Transaction")]
        AnyTransaction = 0,
        [Description("Granted Only")]
        AccessGranted = 1,
        [Description("Denied Only")]
        AccessDenied = 2,
    }
    /// <summary>
    /// Frame sampling for the buffer, packing three kinds of setting into one integer by sign and
    /// range. 0 is the system setting and the default, and 1 records every frame at full
    /// resolution. -1 to -30 record one frame every that many seconds, and -101 to -120 keep one
    /// frame out of a fixed count. Code decoding a value must test these ranges in turn rather than
    /// read the number as a rate.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum EVRBufferFrames
    {
        [Description("Use System Setting (default)")]
        UseSystemDefault = 0,
        /// <summary>
        /// AllFramesFull is the only positive value; every sampled setting is negative.
        /// </summary>
        [Description("Record all frames in full resolution")]
        AllFramesFull = 1,
        /// <summary>
        /// Negated seconds: FramesPerSecond1 is -1 and records a frame every second, while
        /// FramesPerSecond10 is -10 and records one every ten seconds. The interval in seconds is
        /// therefore -(int)value for this range.
        /// </summary>
        [Description("Record Frame every 1 second.")]
        FramesPerSecond1 = -1,
        [Description("Record Frame every 2 seconds.")]
        FramesPerSecond2 = -2,
        [Description("Record Frame every 3 seconds.")]
        FramesPerSecond3 = -3,
        [Description("Record Frame every 4 seconds.")]
        FramesPerSecond4 = -4,
        [Description("Record Frame every 5 seconds.")]
        FramesPerSecond5 = -5,
        [Description("Record Frame every 6 seconds.")]
        FramesPerSecond6 = -6,
        [Description("Record Frame every 7 seconds.")]
        FramesPerSecond7 = -7,
        [Description("Record Frame every 8 seconds.")]
        FramesPerSecond8 = -8,
        [Description("Record Frame every 9 seconds.")]
        FramesPerSecond9 = -9,
        [Description("Record Frame every 10 seconds.")]
        FramesPerSecond10 = -10,
        [Description("Record Frame every 11 seconds.")]
        FramesPerSecond11 = -11,
        [Description("Record Frame every 12 seconds.")]
        FramesPerSecond12 = -12,
        [Description("Record Frame every 13 seconds.")]
        FramesPerSecond13 = -13,
        [Description("Record Frame every 14 seconds.")]
        FramesPerSecond14 = -14,
        [Description("Record Frame every 15 seconds.")]
        FramesPerSecond15 = -15,
        [Description("Record Frame every 16 seconds.")]
        FramesPerSecond16 = -16,
        [Description("Record Frame every 17 seconds.")]
        FramesPerSecond17 = -17,
        [Description("Record Frame every 18 seconds.")]
        FramesPerSecond18 = -18,
        [Description("Record Frame every 19 seconds.")]
        FramesPerSecond19 = -19,
        [Description("Record Frame every 20 seconds.")]
        FramesPerSecond20 = -20,
        [Description("Record Frame every 21 seconds.")]
        FramesPerSecond21 = -21,
        [Description("Record Frame every 22 seconds.")]
        FramesPerSecond22 = -22,
        [Description("Record Frame every 23 seconds.")]
        FramesPerSecond23 = -23,
        [Description("Record Frame every 24 seconds.")]
        FramesPerSecond24 = -24,
        [Description("Record Frame every 25 seconds.")]
        FramesPerSecond25 = -25,
        [Description("Record Frame every 26 seconds.")]
        FramesPerSecond26 = -26,
        [Description("Record Frame every 27 seconds.")]
        FramesPerSecond27 = -27,
        [Description("Record Frame every 28 seconds.")]
        FramesPerSecond28 = -28,
        [Description("Record Frame every 29 seconds.")]
        FramesPerSecond29 = -29,
        /// <summary>
        /// -30 ends the seconds range. The frame-count range starts after a gap at -101, so values
        /// -31 to -100 have no member.
        /// </summary>
        [Description("Record Frame every 30 seconds.")]
        FramesPerSecond30 = -30,
        /// <summary>
        /// The frame-skip range starts here. Going by the Descriptions, -101 keeps every other
        /// frame (every 2nd) and -102 keeps every 3rd. For these first members, a larger magnitude
        /// keeps fewer frames.
        /// </summary>
        [Description("Skip every other frame.")]
        EveryOtherFrame1 = -101,
        [Description("Record every 3'rd frame.")]
        EveryOtherFrame2 = -102,
        [Description("Record every 4'th frame.")]
        EveryOtherFrame3 = -103,
        [Description("Record every 5'th frame.")]
        EveryOtherFrame4 = -104,
        [Description("Record every 6'th frame.")]
        EveryOtherFrame5 = -105,
        [Description("Record every 7'th frame.")]
        EveryOtherFrame6 = -106,
        [Description("Record every 8'th frame.")]
        EveryOtherFrame7 = -107,
        [Description("Record every 9'th frame.")]
        EveryOtherFrame8 = -108,
        [Description("Record every 10'th frame.")]
        EveryOtherFrame9 = -109,
        [Description("Record every 11'th frame.")]
        EveryOtherFrame10 = -110,
        [Description("Record every 12'th frame.")]
        EveryOtherFrame11 = -111,
        [Description("Record every 13'th frame.")]
        EveryOtherFrame12 = -112,
        [Description("Record every 14'th frame.")]
        EveryOtherFrame13 = -113,
        [Description("Record every 15'th frame.")]
        EveryOtherFrame14 = -114,
        [Description("Record every 16'th frame.")]
        EveryOtherFrame15 = -115,
        [Description("Record every th frame.")]
        EveryOtherFrame16 = -116,
        [Description("Record every 17'th frame.")]
        EveryOtherFrame17 = -117,
        [Description("Record every 18'th frame.")]
        EveryOtherFrame18 = -118,
        [Description("Record every 19'th frame.")]
        EveryOtherFrame19 = -119,
        /// <summary>
        /// -120 is the last member and ends the frame-skip range; its Description gives every 20th
        /// frame.
        /// </summary>
        [Description("Record every 20'th frame.")]
        EveryOtherFrame20 = -120,
    }
}
