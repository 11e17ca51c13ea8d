/*
 * Declares two enums: a flags set of manual override modes, and the layouts in which a card photo
 * can be displayed. The override modes are independent bits that combine; for example, ControlOn
 * with ControlPulse is 6. FullControl is the four bits summed, 0x0F or 15, and because the bits do
 * not overlap, + gives the same result as |. The photo layout is a single choice whose number is
 * its position in the list.
 */
using System;
using System.ComponentModel;

namespace ZenreRix
{
    /// <summary>
    /// Types of manual override
    /// </summary>
    [Flags]
    public enum CPOverrideCapability : long
    {
        /// <summary>
        /// No manual override
        /// </summary>
        NoControl       = 0x00,
        /// <summary>
        /// Manual off
        /// </summary>
        ControlOff      = 0x01,
        /// <summary>
        /// Manual on
        /// </summary>
        ControlOn       = 0x02,
        /// <summary>
        /// Pulse
        /// </summary>
        ControlPulse    = 0x04,
        /// <summary>
        /// Repeating pulse
        /// </summary>
        ControlRepeatingPulse = 0x08,
        /// <summary>
        /// The most comon use of the type override capability uses all four override states.
        /// </summary>
        FullControl     = ControlOff + ControlOn + ControlPulse + ControlRepeatingPulse,
    }

    /// <summary>
    /// No values are given, so Normal is 0 and each later member is one higher, and inserting a
    /// layout anywhere but the end renumbers all that follow. A filmstrip member Strip_n shows n
    /// photos and has the value n - 1, so Strip_2 is 1.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum CardPhotoConfigration:int
    {
        /// <summary>
        /// Card photo configuration, one photo
        /// </summary>
        [Description("Normal (Single Photo)")]Normal,
        /// <summary>
        /// Card photo configuration, 2 photos in a single horitzontal film strip
        /// </summary>
        [Description("Show as Filmstrip, 2 photos")]Strip_2,
        /// <summary>
        /// Strip_3 is 2 and Strip_20 is 19; the horizontal strips cover 2 to 20 photos with no
        /// gaps.
        /// </summary>
        [Description("Show as Filmstrip, 3 photos")]Strip_3,
        [Description("Show as Filmstrip, 4 photos")]Strip_4,
        [Description("Show as Filmstrip, 5 photos")]Strip_5,
        [Description("Show as Filmstrip, 6 photos")]Strip_6,
        [Description("Show as Filmstrip, 7 photos")]Strip_7,
        [Description("Show as Filmstrip, 8 photos")]Strip_8,
        [Description("Show as Filmstrip, 9 photos")]Strip_9,
        [Description("Show as Filmstrip, 10 photos")]Strip_10,
        [Description("Show as Filmstrip, 11 photos")]Strip_11,
        [Description("Show as Filmstrip, 12 photos")]Strip_12,
        [Description("Show as Filmstrip, 13 photos")]Strip_13,
        [Description("Show as Filmstrip, 14 photos")]Strip_14,
        [Description("Show as Filmstrip, 15 photos")]Strip_15,
        [Description("Show as Filmstrip, 16 photos")]Strip_16,
        [Description("Show as Filmstrip, 17 photos")]Strip_17,
        [Description("Show as Filmstrip, 18 photos")]Strip_18,
        [Description("Show as Filmstrip, 19 photos")]Strip_19,
        [Description("Show as Filmstrip, 20 photos")]Strip_20,
        /// <summary>
        /// Vertical strips start at 20, so Strip_nV is n + 18: Strip_2V is 20 and Strip_20V is 38.
        /// </summary>
        [Description("Show as Vertical Filmstrip, 2 photos")]Strip_2V,
        [Description("Show as Vertical Filmstrip, 3 photos")]Strip_3V,
        [Description("Show as Vertical Filmstrip, 4 photos")]Strip_4V,
        [Description("Show as Vertical Filmstrip, 5 photos")]Strip_5V,
        [Description("Show as Vertical Filmstrip, 6 photos")]Strip_6V,
        [Description("Show as Vertical Filmstrip, 7 photos")]Strip_7V,
        [Description("Show as Vertical Filmstrip, 8 photos")]Strip_8V,
        [Description("Show as Vertical Filmstrip, 9 photos")]Strip_9V,
        [Description("Show as Vertical Filmstrip, 10 photos")]Strip_10V,
        [Description("Show as Vertical Filmstrip, 11 photos")]Strip_11V,
        [Description("Show as Vertical Filmstrip, 12 photos")]Strip_12V,
        [Description("Show as Vertical Filmstrip, 13 photos")]Strip_13V,
        [Description("Show as Vertical Filmstrip, 14 photos")]Strip_14V,
        [Description("Show as Vertical Filmstrip, 15 photos")]Strip_15V,
        [Description("Show as Vertical Filmstrip, 16 photos")]Strip_16V,
        [Description("Show as Vertical Filmstrip, 17 photos")]Strip_17V,
        [Description("Show as Vertical Filmstrip, 18 photos")]Strip_18V,
        [Description("Show as Vertical Filmstrip, 19 photos")]Strip_19V,
        [Description("Show as Vertical Filmstrip, 20 photos")]Strip_20V,
        /// <summary>
        /// Matrix layouts are 39 to 43, and the photo count is rows times columns. Matrix_2X3 and
        /// Matrix_3X2 both show 6 photos, yet they are different layouts with the values 40 and 42.
        /// </summary>
        [Description("Show as 2 rows X 2 columns")]Matrix_2X2,
        [Description("Show as 2 rows X 3 columns")]Matrix_2X3,
        [Description("Show as 2 rows X 4 columns")]Matrix_2X4,
        [Description("Show as 3 rows X 2 columns")]Matrix_3X2,
        [Description("Show as 4 rows X 2 columns")]Matrix_4X2,
    }
}
