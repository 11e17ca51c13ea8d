/*
 * Defines a 64-bit flags value that chooses when each of 62 alarm types is shown, plus two control
 * bits. Bits 0 to 61 are BMType1 to BMType62, so BMType n is 1 shifted left by n - 1; bit 62 is
 * BMReadOnly and bit 63 is BMAdvanced. The ShowOn and Interval members are second names for some
 * of the same bits, so a schedule row can be set or tested without spelling out its BMType.
 */
using System;

namespace ZenreRix
{
    /// <summary>
    /// Bit mape periods of when specific alarm types are viewed
    /// </summary>
    [Flags]
    public enum BMShowOnType:ulong
    {
        /// <summary>
        /// No alarm viewing
        /// </summary>
        ClearFlags      = 0x0000000000000000,
        /// <summary>
        /// Alarm Type 1
        /// </summary>
        BMType1         = 0x0000000000000001,
        /// <summary>
        /// Each member doubles the one before it; BMType2 is bit 1, value 2. Flags therefore
        /// combine with | and are tested with &amp; without overlap.
        /// </summary>
        BMType2         = 0x0000000000000002,
        BMType3         = 0x0000000000000004,
        BMType4         = 0x0000000000000008,
        BMType5         = 0x0000000000000010,
        BMType6         = 0x0000000000000020,
        BMType7         = 0x0000000000000040,
        BMType8         = 0x0000000000000080,
        BMType9         = 0x0000000000000100,
        BMType10        = 0x0000000000000200,
        BMType11        = 0x0000000000000400,
        BMType12        = 0x0000000000000800,
        BMType13        = 0x0000000000001000,
        BMType14        = 0x0000000000002000,
        BMType15        = 0x0000000000004000,
        BMType16        = 0x0000000000008000,
        BMType17        = 0x0000000000010000,
        BMType18        = 0x0000000000020000,
        BMType19        = 0x0000000000040000,
        BMType20        = 0x0000000000080000,
        BMType21        = 0x0000000000100000,
        BMType22        = 0x0000000000200000,
        BMType23        = 0x0000000000400000,
        BMType24        = 0x0000000000800000,
        BMType25        = 0x0000000001000000,
        BMType26        = 0x0000000002000000,
        BMType27        = 0x0000000004000000,
        BMType28        = 0x0000000008000000,
        BMType29        = 0x0000000010000000,
        BMType30        = 0x0000000020000000,
        BMType31        = 0x0000000040000000,
        BMType32        = 0x0000000080000000,
        /// <summary>
        /// BMType33 is the first bit above 32. Narrowing a value to int or uint drops BMType33 and
        /// every higher flag, BMReadOnly and BMAdvanced included.
        /// </summary>
        BMType33        = 0x0000000100000000,
        BMType34        = 0x0000000200000000,
        BMType35        = 0x0000000400000000,
        BMType36        = 0x0000000800000000,
        BMType37        = 0x0000001000000000,
        BMType38        = 0x0000002000000000,
        BMType39        = 0x0000004000000000,
        BMType40        = 0x0000008000000000,
        BMType41        = 0x0000010000000000,
        BMType42        = 0x0000020000000000,
        BMType43        = 0x0000040000000000,
        BMType44        = 0x0000080000000000,
        BMType45        = 0x0000100000000000,
        BMType46        = 0x0000200000000000,
        BMType47        = 0x0000400000000000,
        BMType48        = 0x0000800000000000,
        BMType49        = 0x0001000000000000,
        BMType50        = 0x0002000000000000,
        BMType51        = 0x0004000000000000,
        BMType52        = 0x0008000000000000,
        BMType53        = 0x0010000000000000,
        BMType54        = 0x0020000000000000,
        BMType55        = 0x0040000000000000,
        BMType56        = 0x0080000000000000,
        BMType57        = 0x0100000000000000,
        BMType58        = 0x0200000000000000,
        BMType59        = 0x0400000000000000,
        BMType60        = 0x0800000000000000,
        BMType61        = 0x1000000000000000,
        /// <summary>
        /// BMType62 is bit 61, the highest alarm-type bit; the two bits above it are the control
        /// flags.
        /// </summary>
        BMType62        = 0x2000000000000000,
        // Bit n is ShowOn<n>; the schedule interval rows 1 to 12 are bits 19 to 30.
        ShowOn0         = BMType1,
        ShowOn19        = BMType20,
        ShowOn20        = BMType21,
        ShowOn21        = BMType22,
        ShowOn22        = BMType23,
        ShowOn23        = BMType24,
        ShowOn24        = BMType25,
        ShowOn25        = BMType26,
        ShowOn26        = BMType27,
        ShowOn27        = BMType28,
        ShowOn28        = BMType29,
        ShowOn29        = BMType30,
        ShowOn30        = BMType31,
        /// <summary>
        /// Interval k is bit k + 18, so Interval1 is 0x80000 and Interval12 is 0x40000000. These
        /// names repeat ShowOn and BMType values, so Enum.ToString on such a value may print any of
        /// the names that share it.
        /// </summary>
        Interval1       = ShowOn19,
        Interval2       = ShowOn20,
        Interval3       = ShowOn21,
        Interval4       = ShowOn22,
        Interval5       = ShowOn23,
        Interval6       = ShowOn24,
        Interval7       = ShowOn25,
        Interval8       = ShowOn26,
        Interval9       = ShowOn27,
        Interval10      = ShowOn28,
        Interval11      = ShowOn29,
        Interval12      = ShowOn30,
        /// <summary>
        /// BMShowOnAll sets bits 0 to 61: every BMType flag but neither control bit. A value with
        /// BMReadOnly or BMAdvanced set never equals it, so mask with BMShowOnAll before comparing.
        /// BMAdvanced is the top bit and fits only because the type is ulong; cast to long, it
        /// reads as negative.
        /// </summary>
        BMShowOnAll     = 0x3fffffffffffffff,
        /// <summary>
        /// Set the handling as read only, so user can not edit the field viewing as a controlable displayable value.
        /// </summary>
        BMReadOnly   =    0x4000000000000000,
        /// <summary>
        /// In the alarming, only show the field to users that have the "see all levels" security option.
        /// </summary>
        BMAdvanced   =    0x8000000000000000,
    }

}
