using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Collections;
using System.ComponentModel;

namespace ZenreRix
{
    /// <summary>
    /// Error statuses reported when validating a Wiegand card format.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum WiegandErrorStatuses
    {
        /// <summary>
        /// No Error Detected
        /// </summary>
        [Description("No Error Detected")]
        NoError,
        /// <summary>
        /// Raw value larger than the format bit length
        /// </summary>
        [Description("Raw BIT PATTERN value is too large for selected Format.")]
        RawNumberTooLarge,
        /// <summary>
        /// Raw card value larger than the format card bit length
        /// </summary>
        [Description("Raw card value is too large for selected Format.")]
        RawCardNumberTooLarge,
        /// <summary>
        /// Raw value too small, only for Sense WIegand Raw.
        /// </summary>
        [Description("Raw card value is too small for selected Format.")]
        RawNumberTooSmall,
        /// <summary>
        /// Card Number larger than the format card bit count
        /// </summary>
        [Description("Card Number value is too large for selected Format.")]
        CardNumberTooLarge,
        /// <summary>
        /// Card Field offset is to high
        /// </summary>
        [Description("Card Number Field is too large and extends beyond the format length.")]
        CardNumberTooLong,
        /// <summary>
        /// Facility Code field offset is too high
        /// </summary>
        [Description("Facility Code Field is too large and extends beyond the format length.")]
        FacilityCodeTooLong,
        /// <summary>
        /// Odd Parity field offset is too high
        /// </summary>
        [Description("Odd Parity Parameters are too large and extends beyond the format length.")]
        OddParityTooLong,
        /// <summary>
        /// Even Parity field offset is too high
        /// </summary>
        [Description("Even Parity Parameters are too large and extends beyond the format length.")]
        EvenParityTooLong,
        /// <summary>
        /// No card number to send in message
        /// </summary>
        [Description("Card Number cannot be 0")]
        CardNumberZero,
        /// <summary>
        /// Facility code larger than the field width
        /// </summary>
        [Description("Facility Code value is too large for selected Format.")]
        FacilityCodeTooLarge,
        /// <summary>
        /// Facility code value missing, but the field exists
        /// </summary>
        [Description("Facility Code value cannot be 0 for selected Format.")]
        FacilityCodeZero,
        /// <summary>
        /// Overlapping fields
        /// </summary>
        [Description("Facility Code field overlaps Card Number field.")]
        FacilityCodeOverlapsCardNumber,
        /// <summary>
        /// Too many bits for the card
        /// </summary>
        [Description("Too many bits specified for card format.")]
        TooManyBitsForFormat,
        /// <summary>
        /// Other error
        /// </summary>
        [Description("Other Format error detected.")]
        OtherError
    }

    /// <summary>
    /// The reader override operations that may be performed.
    /// </summary>
    [Flags]
    public enum ReaderOverrideCapability : long
    {
        /// <summary>
        ///  No Control defined
        /// </summary>
        NoControl = 0,
        /// <summary>
        ///  Disable the Reader
        /// </summary>
        ModeDisable = 0x1,
        /// <summary>
        ///  Unlock the Reader
        /// </summary>
        ModeUnlock = 0x2,
        /// <summary>
        ///  Lock the Reader
        /// </summary>
        ModeLock = 0x4,
        /// <summary>
        ///  Use the Facility Code mode
        /// </summary>
        ModeFacilityCode = 0x8,
        /// <summary>
        ///  Use the Card Only mode
        /// </summary>
        ModeCardOnly = 0x10,
        /// <summary>
        ///  Use the PIN Only mode
        /// </summary>
        ModePINOnly = 0x20,
        /// <summary>
        ///  Use the Card and PIN mode
        /// </summary>
        ModeCardAndPIN = 0x40,
        /// <summary>
        ///  Use the Card or PIN mode
        /// </summary>
        ModeCardOrPIN = 0x80,
        /// <summary>
        ///  Disable the two card option
        /// </summary>
        ModeDisable2Card = 0x100,
        /// <summary>
        ///  Enable the two card option
        /// </summary>
        ModeEnable2Card = 0x200,
        /// <summary>
        ///  Disable the Bio-metric verification option
        /// </summary>
        ModeDisableBioVerify = 0x400,
        /// <summary>
        ///  Enable the Bio-metric verification option
        /// </summary>
        ModeEnableBioVerify = 0x800,
        /// <summary>
        ///  Disable the Bio-metric enrollment option
        /// </summary>
        ModeDisableBioEnroll = 0x1000,
        /// <summary>
        /// Enable the Bio-metric enroolment option
        /// </summary>
        ModeEnableBioEnroll = 0x2000,
        /// <summary>
        ///  Disable the Wiegand data character encryption cipher
        /// </summary>
        ModeDisableCipher = 0x4000,
        /// <summary>
        ///  Enable the Wiegand data character encryption cipher
        /// </summary>
        ModeEnableCipher = 0x8000,
        /// <summary>
        /// Clear the Prime Reader bit in a LED command message
        /// </summary>
        ModeClearTrigFlag = 0x10000,
        /// <summary>
        /// Set the Prime Reader bit in a LED command message
        /// </summary>
        ModeSetTrigFlag = 0x20000,
        /// <summary>
        /// Clear the Reader Message Queue bit in a LED command message
        /// </summary>
        ModeClearARQFlag = 0x40000,
        /// <summary>
        /// Set the Reader Message Queue bit in a LED command message
        /// </summary>
        ModeSetARQFlag = 0x80000,
        /// <summary>
        /// Select all of the mode overrides
        /// </summary>
        ModeALL = 0xfffff,
        /// <summary>
        ///  Temporarily unlock a non-ALU reader for 2.5 seconds
        /// </summary>
        TempUnlock = 0x100000,
        /// <summary>
        ///  Lock out ALU for 30s
        /// </summary>
        SuspendALU = 0x200000,
        /// <summary>
        /// Restore ALU after SuspendALU
        /// </summary>
        RestoreALU = 0x400000,
        /// <summary>
        /// Force ALU strike
        /// </summary>
        MaskForced = 0x1000000,
        /// <summary>
        /// Hold ALU Strike
        /// </summary>
        MaskHeld = 0x2000000,
        /// <summary>
        /// Remove Forcing ALU strike
        /// </summary>
        UnmaskForced = 0x4000000,
        /// <summary>
        /// Remove Holding ALU strike
        /// </summary>
        UnmaskHeld = 0x8000000,
        /// <summary>
        /// Override capability mask based on "Full Access" GUE credential
        /// </summary>
        FullControl = (ModeALL + TempUnlock + SuspendALU + RestoreALU + MaskForced + MaskHeld + UnmaskForced + UnmaskHeld)
    }
    /// <summary>
    /// Options for different sized PXL54 cards.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PxlCardCapacity
    {
        /// <summary>
        /// Unknown size
        /// </summary>
        [Description("EntraGuard with Small RAM")]
        UnknownSize = 0x0000,
        /// <summary>
        /// EntraGuard w/small RAM
        /// </summary>
        [Description("EntraGuard with Small RAM")]
        EG_SmallRam = 750,
        /// <summary>
        /// EntraGuard 'Limited Users' Version
        /// </summary>
        [Description("EntraGuard, Limited Users Version")]
        EG_Limited = 250,
        /// <summary>
        /// EnTraGuard 'Steel'
        /// </summary>
        [Description("EntraGuard, Steel")]
        EG_Steel = 2000,
        /// <summary>
        /// EntraGuard "Platinum"
        /// </summary>
        [Description("EntraGuard, Platinum")]
        EG_Platinum = 5000,
        /// <summary>
        /// Number of credentials possible with 'B Ram' using Small Size records
        /// </summary>
        [Description("Credential Capacity for 'B Ram' using small records")]
        SmallCard_BRAM = 65535,
        /// <summary>
        /// Number of credentials possible with 'L Ram' using Small Size records
        /// </summary>
        [Description("Credential Capacity for 'L Ram' using small records")]
        SmallCard_LRAM = 10920,
        /// <summary>
        /// Number of credentials possible with 'B Ram' using Extended Size records
        /// </summary>
        [Description("Credential Capacity for 'B Ram' using EXTENDED records")]
        Extended_BRAM = 19110,
        /// <summary>
        /// Number of credentials possible with 'L Ram' using Extended Size records
        /// </summary>
        [Description("Credential Capacity for 'L Ram' using EXTENDED records")]
        Extended_LRAM = 2730
    }

    /// <summary>
    /// Options for the GPI's 4 through 8 on a PXL Controller
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    [Flags]
    public enum PxlInputs5 : byte
    {
        /// <summary>
        /// No Input
        /// </summary>
        [Description("None")]
        None = 0,
        /// <summary>
        /// Input 4
        /// </summary>
        [Description("GPI Input 4")]
        GPI4 = 0x08,
        /// <summary>
        /// Input 5
        /// </summary>
        [Description("GPI Input 5")]
        GPI5 = 0x10,
        /// <summary>
        /// Input 6
        /// </summary>
        [Description("GPI Input 6")]
        GPI6 = 0x20,
        /// <summary>
        /// Input 7
        /// </summary>
        [Description("GPI Input 7")]
        GPI7 = 0x40,
        /// <summary>
        /// Input 8
        /// </summary>
        [Description("GPI Input 8")]
        GPI8 = 0x80,
        /// <summary>
        /// All INputs
        /// </summary>
        [Description("All Inputs")]
        AllInputs = (GPI8 | GPI7 | GPI6 | GPI5 | GPI4)
    }
    /// <summary>
    /// Options for the GPI's 3 through 8 on a PXL Controller
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    [Flags]
    public enum PxlInputs6 : byte
    {
        /// <summary>
        /// No Input
        /// </summary>
        [Description("None")]
        None = 0x00,
        /// <summary>
        /// Input 3
        /// </summary>
        [Description("GPI Input 3")]
        GPI3 = 0x04,
        /// <summary>
        /// Input 4
        /// </summary>
        [Description("GPI Input 4")]
        GPI4 = 0x08,
        /// <summary>
        /// Input 5
        /// </summary>
        [Description("GPI Input 5")]
        GPI5 = 0x10,
        /// <summary>
        /// Input 6
        /// </summary>
        [Description("GPI Input 6")]
        GPI6 = 0x20,
        /// <summary>
        /// Input 7
        /// </summary>
        [Description("GPI Input 7")]
        GPI7 = 0x40,
        /// <summary>
        /// Input 8
        /// </summary>
        [Description("GPI Input 8")]
        GPI8 = 0x80,
        /// <summary>
        /// All INputs
        /// </summary>
        [Description("All Inputs")]
        AllInputs = GPI8 | GPI7 | GPI6 | GPI5 | GPI4 | GPI3
    }
    /// <summary>
    /// Options for the 8 GPI's on a PXL Controller
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    [Flags]
    public enum PxlInputs8 : byte
    {
        /// <summary>
        /// No Input
        /// </summary>
        [Description("None")]
        None = 0x00,
        /// <summary>
        /// Input 1
        /// </summary>
        [Description("GPI Input 1")]
        GPI1 = 0x01,
        /// <summary>
        /// Input 2
        /// </summary>
        [Description("GPI Input 2")]
        GPI2 = 0x02,
        /// <summary>
        /// Input 3
        /// </summary>
        [Description("GPI Input 3")]
        GPI3 = 0x04,
        /// <summary>
        /// Input 4
        /// </summary>
        [Description("GPI Input 4")]
        GPI4 = 0x08,
        /// <summary>
        /// Input 5
        /// </summary>
        [Description("GPI Input 5")]
        GPI5 = 0x10,
        /// <summary>
        /// Input 6
        /// </summary>
        [Description("GPI Input 6")]
        GPI6 = 0x20,
        /// <summary>
        /// Input 7
        /// </summary>
        [Description("GPI Input 7")]
        GPI7 = 0x40,
        /// <summary>
        /// Input 8
        /// </summary>
        [Description("GPI Input 8")]
        GPI8 = 0x80,
        /// <summary>
        /// All INputs
        /// </summary>
        [Description("All Inputs")]
        AllInputs = GPI8 | GPI7 | GPI6 | GPI5 | GPI4 | GPI3 | GPI2 | GPI1
    }

    /// <summary>
    /// Values used by the FPGA in a Bread Crumbs PXL device to represent a particular lock state when the Controller might be
    /// talking directly to a strike or magnet.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PxlReaderLockStateRaw : byte
    {
        /// <summary>
        /// Strike was lock because of Time Schedule
        /// </summary>
        [Description("Time Locked")]
        TimeLocked = 0x0A,
        /// <summary>
        /// Strike was locked because of the Toggle Card
        /// </summary>
        [Description("GUE Locked")]
        GUELocked = 0x0F,
        /// <summary>
        /// Strike locked by change in Controller Global Input
        /// </summary>
        [Description("Locked by Global Input")]
        LockedGlobalInput = 0x10,
        /// <summary>
        /// Strike locked by RTE 2
        /// </summary>
        [Description("RTE 2 Locked")]
        RTELocked = 0x12,
        /// <summary>
        /// Reader locked by message Strike was locked by remote command
        /// </summary>
        [Description("Locked on Command")]
        CommandLocked = 0x14,
        /// <summary>
        /// Automatically relocked by software from a timed unlock command
        /// </summary>
        [Description("Auto Locked")]
        AutoLocked = 0x1E,
        /// <summary>
        /// Lock state restored after controller reset.
        /// </summary>
        [Description("Lock State Restored")]
        LockStateRestored = 0x23,
        /// <summary>
        /// Strike unlocked by RTE
        /// </summary>
        [Description("Unlocked by RTE")]
        RTEUnlocked = 0x28,
        /// <summary>
        /// Strike is locked, but output is inhibited (Controller programmed to alarm on a Forced condition)
        /// </summary>
        [Description("Locked, Alarm Supressed")]
        LockedDisarmed = 0x2D,
        /// <summary>
        /// Strike unlocked by key card
        /// </summary>
        [Description("Unlocked by Key")]
        UnlockedWithKey = 0x32,
        /// <summary>
        /// Unlocked by message for a specific time.
        /// </summary>
        [Description("Timed Command Unlocked")]
        TimeUnlocked = 0x37,
        /// <summary>
        /// Unlocked by remote host message
        /// </summary>
        [Description("Unlocked by Command")]
        CommandUnlocked = 0x3C,
        /// <summary>
        /// Unlocked by RTE 2 continuous input.
        /// </summary>
        [Description("Unlocked, RTE 2 continuous")]
        RTEContinuousUnlocked = 0x3E,
        /// <summary>
        /// Unlocked for passage
        /// </summary>
        [Description("GUE Unlocked")]
        GUEUnlocked = 0x41,
        /// <summary>
        /// Strike unlocked by Schedule
        /// </summary>
        [Description("Unlocked by Timezone")]
        UnlockedBySchedule = 0x46,
        /// <summary>
        /// Other state
        /// </summary>
        [Description("Other, Unknown")]
        CSR_UNKNOWN = 0x82
    }

    /// <summary>
    /// Values used by the FPGA in a Bread Crumbs PXL device to represent a particular lock state when the Controller might be
    /// talking directly to a strike or magnet.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PxlReaderLockState : int
    {
        /// <summary>
        /// Strike was lock because of Time Schedule
        /// </summary>
        [Description("ALU: OFF, Time Locked")]
        AluOffTimeLocked = 0x0A,
        /// <summary>
        /// Strike was locked because of the Toggle Card
        /// </summary>
        [Description("ALU: OFF, GUE Locked")]
        AluOffGUELocked = 0x0F,
        /// <summary>
        /// Strike locked by change in Controller Global Input
        /// </summary>
        [Description("ALU: OFF, Locked by Global Input")]
        AluOffLockedGlobalInput = 0x10,
        /// <summary>
        /// Strike locked by RTE 2
        /// </summary>
        [Description("ALU: OFF, RTE 2 Locked")]
        AluOffRTELocked = 0x12,
        /// <summary>
        /// Reader locked by message Strike was locked by remote command
        /// </summary>
        [Description("ALU: OFF, Locked on Command")]
        AluOffCommandLocked = 0x14,
        /// <summary>
        /// Automatically relocked by software from a timed unlock command
        /// </summary>
        [Description("ALU: OFF, Auto Locked")]
        AluOffAutoUnlocked = 0x1E,
        /// <summary>
        /// Lock state restored after controller reset.
        /// </summary>
        [Description("ALU: OFF, Lock State Restored")]
        AluOffUnlockedGlobalInput = 0x23,
        /// <summary>
        /// Strike unlocked by RTE
        /// </summary>
        [Description("ALU: OFF, Unlocked by RTE")]
        AluOffRTEUnlocked = 0x28,
        /// <summary>
        /// Strike is locked, but output is inhibited (Controller programmed to alarm on a Forced condition)
        /// </summary>
        [Description("ALU: OFF, Locked, Alarm Supressed")]
        AluOffLockedDisarmed = 0x2D,
        /// <summary>
        /// Strike unlocked by key card
        /// </summary>
        [Description("ALU: OFF, Unlocked by Key")]
        AluOffUnlockedWithKey = 0x32,
        /// <summary>
        /// Unlocked by message for a specific time.
        /// </summary>
        [Description("ALU: OFF, Timed Command Unlocked")]
        AluOffTimeUnlocked = 0x37,
        /// <summary>
        /// Unlocked by remote host message
        /// </summary>
        [Description("ALU: OFF, Unlocked by Command")]
        AluOffCommandUnlocked = 0x3C,
        /// <summary>
        /// Unlocked by RTE 2 continuous input.
        /// </summary>
        [Description("ALU: OFF, Unlocked, RTE 2 continuous")]
        AluOffRTEContinuousUnlocked = 0x3E,
        /// <summary>
        /// Unlocked for passage
        /// </summary>
        [Description("ALU: OFF, GUE Unlocked")]
        AluOffGUEUnlocked = 0x41,
        /// <summary>
        /// Strike unlocked by Schedule
        /// </summary>
        [Description("ALU: OFF, Unlocked by Timezone")]
        AluOffUnlockedBySchedule = 0x46,
        /// <summary>
        /// Other state
        /// </summary>
        [Description("ALU: OFF, Other, Unknown")]
        AluOffCSR_UNKNOWN = 0x82,

        /// <summary>
        /// Strike was lock because of Time Schedule
        /// </summary>
        [Description("ALU: ON, Time Locked")]
        AluOnTimeLocked = 0x800A,
        /// <summary>
        /// Strike was locked because of the Toggle Card
        /// </summary>
        [Description("ALU: ON, GUE Locked")]
        AluOnGUELocked = 0x800F,
        /// <summary>
        /// Strike locked by change in Controller Global Input
        /// </summary>
        [Description("ALU: ON, Locked by Global Input")]
        AluOnLockedGlobalInput = 0x8010,
        /// <summary>
        /// Strike locked by RTE 2
        /// </summary>
        [Description("ALU: ON, RTE 2 Locked")]
        AluOnRTELocked = 0x8012,
        /// <summary>
        /// Reader locked by message Strike was locked by remote command
        /// </summary>
        [Description("ALU: ON, Locked on Command")]
        AluOnCommandLocked = 0x8014,
        /// <summary>
        /// Automatically relocked by software from a timed unlock command
        /// </summary>
        [Description("ALU: ON, Auto Locked")]
        AluOnAutoUnlocked = 0x801E,
        /// <summary>
        /// Lock state restored after controller reset.
        /// </summary>
        [Description("ALU: ON, Lock State Restored")]
        AluOnUnlockedGlobalInput = 0x8023,
        /// <summary>
        /// Strike unlocked by RTE
        /// </summary>
        [Description("ALU: ON, Unlocked by RTE")]
        AluOnRTEUnlocked = 0x8028,
        /// <summary>
        /// Strike is locked, but output is inhibited (Controller programmed to alarm on a Forced condition)
        /// </summary>
        [Description("ALU: ON, Locked, Alarm Supressed")]
        AluOnLockedDisarmed = 0x802D,
        /// <summary>
        /// Strike unlocked by key card
        /// </summary>
        [Description("ALU: ON, Unlocked by Key")]
        AluOnUnlockedWithKey = 0x8032,
        /// <summary>
        /// Unlocked by message for a specific time.
        /// </summary>
        [Description("ALU: ON, Timed Command Unlocked")]
        AluOnTimeUnlocked = 0x8037,
        /// <summary>
        /// Unlocked by remote host message
        /// </summary>
        [Description("ALU: ON, Unlocked by Command")]
        AluOnCommandUnlocked = 0x803C,
        /// <summary>
        /// Unlocked by RTE 2 continuous input.
        /// </summary>
        [Description("ALU: ON, Unlocked, RTE 2 continuous")]
        AluOnRTEContinuousUnlocked = 0x803E,
        /// <summary>
        /// Unlocked for passage
        /// </summary>
        [Description("ALU: ON, GUE Unlocked")]
        AluOnGUEUnlocked = 0x8041,
        /// <summary>
        /// Strike unlocked by Schedule
        /// </summary>
        [Description("ALU: ON, Unlocked by Timezone")]
        AluOnUnlockedBySchedule = 0x8046,
        /// <summary>
        /// Other state
        /// </summary>
        [Description("ALU: ON, Other, Unknown")]
        AluOnCSR_UNKNOWN = 0x8082
    }

    /// <summary>
    /// Possible Camera Models supported
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum VivotekModels
    {
        /// <summary>
        /// No member has an explicit value, so each takes its position in this list as its
        /// underlying int, starting at 0 here. IP7361 is 0, and every later entry is one more than
        /// the one before it. Inserting, removing or reordering a member silently renumbers every
        /// member after it. Any code that stores, transmits or compares these as numbers would then
        /// read a different model. Add new models just before Generic, or give them explicit
        /// values. The Description text is what the EnumDescriptionAttribute type converter shows.
        /// It can be edited freely without changing the numbering.
        /// </summary>
        [Description("VIVOTEK IP7361 Camera")]
        IP7361,
        [Description("VIVOTEK IP7142 Camera")]
        IP7142,
        [Description("VIVOTEK IP8330 Camera")]
        IP8330,
        [Description("VIVOTEK IP8332 Camera")]
        IP8332,
        [Description("VIVOTEK IP7330 Camera")]
        IP7330,
        [Description("VIVOTEK IP8161 Camera")]
        IP8161,
        [Description("VIVOTEK IP7161 Camera")]
        IP7161,
        [Description("VIVOTEK IP7160 Camera")]
        IP7160,
        [Description("VIVOTEK IP7154 Camera")]
        IP7154,
        [Description("VIVOTEK IP7153 Camera")]
        IP7153,
        /// <summary>
        /// Declaration order is not sorted by model name. IP7130 is 10 because it follows IP7153
        /// (9). Keep the order as it stands rather than alphabetising, because alphabetising
        /// renumbers the members.
        /// </summary>
        [Description("VIVOTEK IP7130 Camera")]
        IP7130,
        [Description("VIVOTEK IP8132 Camera")]
        IP8132,
        [Description("VIVOTEK IP7134 Camera")]
        IP7134,
        [Description("VIVOTEK IP7133 Camera")]
        IP7133,
        [Description("VIVOTEK IP8362 Camera")]
        IP8362,
        /// <summary>
        /// IP8162P (15) and IP8162 (16) are separate members with separate values. A suffixed model
        /// does not share a number with its base model.
        /// </summary>
        [Description("VIVOTEK IP8162P Camera")]
        IP8162P,
        [Description("VIVOTEK IP8162 Camera")]
        IP8162,
        /// <summary>
        /// The same applies here: IP8151P is 17 and IP8151 is 18.
        /// </summary>
        [Description("VIVOTEK IP8151P Camera")]
        IP8151P,
        [Description("VIVOTEK IP8151 Camera")]
        IP8151,
        /// <summary>
        /// The names containing X are used as they stand. Each is a single member with a single
        /// value. PZ71X2 is 19 and PZ71X1 is 20.
        /// </summary>
        [Description("VIVOTEK PZ71X2 Camera")]
        PZ71X2,
        [Description("VIVOTEK PZ71X1 Camera")]
        PZ71X1,
        [Description("VIVOTEK PZ7152 Camera")]
        PZ7152,
        [Description("VIVOTEK PZ7151 Camera")]
        PZ7151,
        [Description("VIVOTEK PZ7132 Camera")]
        PZ7132,
        [Description("VIVOTEK PZ7131 Camera")]
        PZ7131,
        /// <summary>
        /// SD73X3 is 25.
        /// </summary>
        [Description("VIVOTEK SD73X3 Camera")]
        SD73X3,
        [Description("VIVOTEK SD7151 Camera")]
        SD7151,
        [Description("VIVOTEK SD81X1 Camera")]
        SD81X1,
        /// <summary>
        /// FD8361 is 28 and FD8361L is 29, again as separate members.
        /// </summary>
        [Description("VIVOTEK FD8361 Camera")]
        FD8361,
        [Description("VIVOTEK FD8361L Camera")]
        FD8361L,
        [Description("VIVOTEK FD7141 Camera")]
        FD7141,
        [Description("VIVOTEK FD8161 Camera")]
        FD8161,
        [Description("VIVOTEK FD7132 Camera")]
        FD7132,
        [Description("VIVOTEK FD7131 Camera")]
        FD7131,
        [Description("VIVOTEK MD7560 Camera")]
        MD7560,
        [Description("VIVOTEK MD7530 Camera")]
        MD7530,
        /// <summary>
        /// FD8134V is 36 and FD8133V is 37. The plain FD8134 (38) and FD8133 (39) follow them.
        /// </summary>
        [Description("VIVOTEK FD8134V Camera")]
        FD8134V,
        [Description("VIVOTEK FD8133V Camera")]
        FD8133V,
        [Description("VIVOTEK FD8134 Camera")]
        FD8134,
        [Description("VIVOTEK FD8133 Camera")]
        FD8133,
        /// <summary>
        /// Generic is last, with value 40, because 40 members are declared before it. It is not 0,
        /// so a default(VivotekModels) or an uninitialised field reads as IP7361, not Generic. The
        /// trailing comma after Generic is allowed in C# enums and has no effect on the values.
        /// </summary>
        [Description("Generic VIVOTEK Camera")]
        Generic,
    }
}
