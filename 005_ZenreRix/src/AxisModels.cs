/*
 * Lists the supported Axis camera and video encoder models as an int enum, and each member carries
 * a Description with its display text. No values are assigned, so each member's number is its
 * position from zero: Axis205 is 0 and the last member, AxisQ1921E, is 128, which gives 129
 * models. Adding, removing or reordering a member shifts the number of every member after it, so
 * an int already held for a model would then name another model; new models belong at the end.
 * Members are grouped by family, with the models marked discontinued first and the PAL and NTSC
 * variants of a model kept as separate members.
 */
using System.ComponentModel;
using System.Text;

namespace ZenreRix
{
    /// <summary>
    /// The type converter named here is EnumDescriptionAttribute. The Description texts below are
    /// separate from the member values, so editing a text changes no number, and renaming a member
    /// leaves its text as it is.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum AxisModels:int
    {
        /// <summary>
        /// The eight members from here to Axis2460 hold the values 0 to 7. Only their text marks
        /// them as discontinued; nothing in the enum itself sets them apart from current models.
        /// </summary>
        [Description("Axis 207 Camera (Discontinued)")] Axis205,
        [Description("Axis 2100 Camera (Discontinued)")] Axis2100,
        [Description("Axis 2110 Camera (Discontinued)")] Axis2110,
        [Description("Axis 2120 Camera (Discontinued)")] Axis2120,
        [Description("Axis 2130 Camera (Discontinued)")] Axis2130,
        [Description("Axis 2400 Encoder (Discontinued)")] Axis2400,
        [Description("Axis 2401 Encoder (Discontinued)")] Axis2401,
        [Description("Axis 2460 Encoder (Discontinued)")] Axis2460,
        /// <summary>
        /// Axis206 is 8, the first member not marked as discontinued. Counting goes up by one per
        /// member, so Axis207 is 9 and Axis221 is 36.
        /// </summary>
        [Description("Axis 206 network camera")] Axis206,
        [Description("Axis 207 Camera")] Axis207,
        [Description("Axis 207MW Camera")] Axis207MW,
        [Description("Axis 207W Camera")] Axis207W,
        [Description("Axis 209FD Camera")] Axis209FD,
        [Description("Axis 209FDR Camera")] Axis209FDR,
        [Description("Axis 209MFD Camera")] Axis209MFD,
        [Description("Axis 209MFDR Camera")] Axis209MFDR,
        [Description("Axis 210 Camera")] Axis210,
        [Description("Axis 210A Camera")] Axis210A,
        [Description("Axis 211 Camera")] Axis211,
        [Description("Axis 211A Camera")] Axis211A,
        [Description("Axis 211M Camera")] Axis211M,
        [Description("Axis 211W Camera")] Axis211W,
        [Description("Axis 212 PTZ Camera")] Axis212_PTZ,
        [Description("Axis 212V PTZ Camera")] Axis212_PTZV,
        [Description("Axis 213 PTZ (PAL) Camera")] Axis213_PTZ_PAL,
        [Description("Axis 213 PTZ (NTSC)  Camera")] Axis213_PTZ_NTSC,
        [Description("Axis 214 PTZ (PAL) Camera")] Axis214_PTZ_PAL,
        [Description("Axis 213 PTZ (NTSC) Camera")] Axis214_PTZ_NTSC,
        [Description("Axis 215 PTZ (PAL) Camera")] Axis215_PTZ_PAL,
        [Description("Axis 215 PTZ (NTSC) Camera")] Axis215_PTZ_NTSC,
        [Description("Axis 215E PTZ (PAL) Camera")] Axis215_PTZE_PAL,
        [Description("Axis 215E PTZ (NTSC)  Camera")] Axis215_PTZE_NTSC,
        [Description("Axis 216 Fixed Dome Camera")] Axis216FD,
        [Description("Axis 216V Fixed Dome Camera")] Axis216FDV,
        [Description("Axis 216 MFD Camera")] Axis216MFD,
        [Description("Axis 216 MFDV Camera")] Axis216MFDV,
        [Description("Axis 221 Camera")] Axis221,
        [Description("Axis 223M Camera")] Axis223M,
        [Description("Axis 225 Fixed Dome Camera")] Axis225FD,
        [Description("Axis 215mm Fixed Dome Camera")] Axis225FDmm,
        [Description("Axis 231 Dome (PAL) Camera")] Axis231D_PAL,
        [Description("Axis 231 Dome (NTSC) Camera")] Axis231D_NTSC,
        [Description("Axis 232 Dome (PAL) Camera")] Axis232D_PAL,
        [Description("Axis 232 Dome (NTSC) Camera")] Axis232D_NTSC,
        [Description("Axis 233 Dome (PAL) Camera")] Axis233D_PAL,
        [Description("Axis 233 Dome (NTSC) Camera")] Axis233D_NTSC,
        /// <summary>
        /// AxisM1011 is 46, and AxisQ6032E_NTSC, which closes this run, is 54.
        /// </summary>
        [Description("Axis M1011 Camera")] AxisM1011,
        [Description("Axis M1011W Camera")] AxisM1011W,
        [Description("Axis M1031 Camera")] AxisM1031W,
        [Description("Axis M3011 Camera")] AxisM3011,
        [Description("Axis M1311 Camera")] AxisP1311,
        [Description("Axis M3301 Camera")] AxisP3301,
        [Description("Axis 3301V Camera")] AxisP3301V,
        [Description("Axis Q6032E (PAL) Camera")] AxisQ6032E_PAL,
        [Description("Axis Q6032E (NTSC) Camera")] AxisQ6032E_NTSC,
        /// <summary>
        /// PAL encoders take the values 55 to 64. The NTSC block that follows lists the same models
        /// in the same order, so each NTSC member is exactly ten above its PAL counterpart:
        /// Axis243SA_PAL is 57 and Axis243SA_NTSC is 67. Inserting a member into only one of the
        /// two blocks breaks that spacing.
        /// </summary>
        [Description("Axis 241S (PAL) Encoder")] Axis241S_PAL,
        [Description("Axis M7001 (PAL) Encoder")] AxisM7001_PAL,
        [Description("Axis 243SA (PAL) Encoder")] Axis243SA_PAL,
        [Description("Axis 247S (PAL) Encoder")] Axis247S_PAL,
        [Description("Axis Q7401 (PAL) Encoder")] AxisQ7401_PAL,
        [Description("Axis 240Q (PAL) Encoder")] Axis240Q_PAL,
        [Description("Axis 241Q (PAL) Encoder")] Axis241Q_PAL,
        [Description("Axis 241QA (PAL) Encoder")] Axis241QA_PAL,
        [Description("Axis 243Q (PAL) Encoder")] Axis243Q_PAL,
        [Description("Axis Q7406 (PAL) Encoder")] AxisQ7406_PAL,

        /// <summary>
        /// Axis241S_NTSC is 65 and AxisQ7406_NTSC is 74. AxisM1054, the next member, is 75.
        /// </summary>
        [Description("Axis 241S (NTSC) Encoder")] Axis241S_NTSC,
        [Description("Axis M7001 (NTSC) Encoder")] AxisM7001_NTSC,
        [Description("Axis 243SA (NTSC) Encoder")] Axis243SA_NTSC,
        [Description("Axis 247S (NTSC) Encoder")] Axis247S_NTSC,
        [Description("Axis Q7401 (NTSC) Encoder")] AxisQ7401_NTSC,
        [Description("Axis 240Q (NTSC) Encoder")] Axis240Q_NTSC,
        [Description("Axis 241Q (NTSC) Encoder")] Axis241Q_NTSC,
        [Description("Axis 2410QA (NTSC) Encoder")] Axis241QA_NTSC,
        [Description("Axis 243Q (NTSC) Encoder")] Axis243Q_NTSC,
        [Description("Axis Q7406 (NTSC) Encoder")] AxisQ7406_NTSC,

        // New camera series
        [Description("Axis M1054 Camera")] AxisM1054,
        /// <summary>
        /// AxisM1103 is 76, and this small group ends with AxisM1114 at 79.
        /// </summary>
        [Description("Axis M1103 Camera")] AxisM1103,
        [Description("Axis M1104 Camera")] AxisM1104,
        [Description("Axis M1113 Camera")] AxisM1113,
        [Description("Axis M1114 Camera")] AxisM1114,

        /// <summary>
        /// AxisP1343 is 80. The P134x and Q1755 cameras run to 89, and each E variant sits directly
        /// after its base model, one value higher.
        /// </summary>
        [Description("Axis P1343 Camera")] AxisP1343,
        [Description("Axis P1343E Camera")] AxisP1343E,
        [Description("Axis P1344 Camera")] AxisP1344,
        [Description("Axis P1344E Camera")] AxisP1344E,
        [Description("Axis P1346 Camera")] AxisP1346,
        [Description("Axis P1346E Camera")] AxisP1346E,
        [Description("Axis P1347 Camera")] AxisP1347,
        [Description("Axis P1347E Camera")] AxisP1347E,
        [Description("Axis Q1755 Camera")] AxisQ1755,
        [Description("Axis Q1755E Camera")] AxisQ1755E,

        /// <summary>
        /// AxisM3113R to AxisM3014 are 90 to 94.
        /// </summary>
        [Description("Axis M3113R Camera")] AxisM3113R,
        [Description("Axis M3113VE Camera")] AxisM3113VE,
        [Description("Axis M3114R Camera")] AxisM3114R,
        [Description("Axis M3114VE Camera")] AxisM3114VE,
        [Description("Axis M3014 Camera")] AxisM3014,

        /// <summary>
        /// AxisM3203 to AxisM3204V are 95 to 98.
        /// </summary>
        [Description("Axis M3203 Camera")] AxisM3203,
        [Description("Axis M3203V Camera")] AxisM3203V,
        [Description("Axis M3204 Camera")] AxisM3204,
        [Description("Axis M3204V Camera")] AxisM3204V,

        /// <summary>
        /// AxisP3304 to AxisP3346VE are 99 to 109.
        /// </summary>
        [Description("Axis P3304 Camera")] AxisP3304,
        [Description("Axis P3304V Camera")] AxisP3304V,
        [Description("Axis P3343 Camera")] AxisP3343,
        [Description("Axis P3343V Camera")] AxisP3343V,
        [Description("Axis P3343VE Camera")] AxisP3343VE,
        [Description("Axis P3344 Camera")] AxisP3344,
        [Description("Axis P3344V Camera")] AxisP3344V,
        [Description("Axis P3344VE Camera")] AxisP3344VE,
        [Description("Axis P3346 Camera")] AxisP3346,
        [Description("Axis P3346V Camera")] AxisP3346V,
        [Description("Axis P3346VE Camera")] AxisP3346VE,

        /// <summary>
        /// The PTZ block runs from AxisM5013_PTZ at 110 to AxisQ6035E_PTZ at 124. The _PTZ suffix
        /// is part of the identifier only; this plain int enum has no separate PTZ flag.
        /// </summary>
        [Description("Axis M5013 PTZ Camera")] AxisM5013_PTZ,
        [Description("Axis M5014 PTZ Camera")] AxisM5014_PTZ,
        [Description("Axis P5512 PTZ Camera")] AxisP5512_PTZ,
        [Description("Axis P5512E PTZ Camera")] AxisP5512E_PTZ,
        [Description("Axis P5522 PTZ Camera")] AxisP5522_PTZ,
        [Description("Axis P5522E PTZ Camera")] AxisP5522E_PTZ,
        [Description("Axis P5532 PTZ Camera")] AxisP5532_PTZ,
        [Description("Axis P5532E PTZ Camera")] AxisP5532E_PTZ,
        [Description("Axis P5534 PTZ Camera")] AxisP5534_PTZ,
        [Description("Axis P5534E PTZ Camera")] AxisP5534E_PTZ,
        [Description("Axis Q6032 PTZ Camera")] AxisQ6032_PTZ,
        [Description("Axis Q6034 PTZ Camera")] AxisQ6034_PTZ,
        [Description("Axis Q6034E PTZ Camera")] AxisQ6034E_PTZ,
        [Description("Axis Q6035 PTZ Camera")] AxisQ6035_PTZ,
        [Description("Axis Q6035E PTZ Camera")] AxisQ6035E_PTZ,

        /// <summary>
        /// AxisQ1910 to AxisQ1921E are 125 to 128. A model appended after AxisQ1921E gets 129 and
        /// moves no existing value.
        /// </summary>
        [Description("Axis Q1910 Camera")] AxisQ1910,
        [Description("Axis Q1910E Camera")] AxisQ1910E,
        [Description("Axis Q1921 Camera")] AxisQ1921,
        [Description("Axis Q1921E Camera")] AxisQ1921E,
    }
}
