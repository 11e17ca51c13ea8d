/*
 * Defines the shared enumerations for the access-control code, plus one callback delegate. The
 * enumerations cover card formats, controller models, transaction source and type codes, reader
 * modes, reader and point numbering, global lock options, holiday masks and point types. Fourteen
 * enums name EnumDescriptionAttribute as their TypeConverter, so code that finds converters
 * through TypeDescriptor gets that type for these values. Many enums give one number to two or
 * more names, so turning a number back into a name can return any of the aliases. Four enums are
 * bit flags meant to be combined with bitwise OR; the rest are plain codes whose numbers are
 * either written out or follow from the member declared just before.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;
using System.Drawing;
using System.Xml.Serialization;

using ZenreRix;

namespace ZenreRix
{
    #region Begin Class Definition

    #region Delegates

    /// <summary>
    /// Callback shape that receives one PropertyAttributes instance and returns nothing. Nothing in
    /// these enumerations invokes it, so the caller decides when it runs and what it may change on
    /// the instance.
    /// </summary>
    public delegate void PropertyAttributesProvider(PropertyAttributes propertyAttributes);

    #endregion

    #region Enumerated Values ( Intended Audience for GenericCommands )

    /// <summary>
    /// Flags enum on a 64-bit base, so audiences are combined with bitwise OR and tested with
    /// bitwise AND. For example, GatewayPXL | GUI_Maps is 0x00080004.
    /// </summary>
    [Flags()]
    public enum GenericCommandIntendedAudience : long
    {
        /// <summary>
        /// As the zero flag, NoAudience is contained in every value. Enum.HasFlag(NoAudience)
        /// therefore returns true for any audience, so test for it with equality instead.
        /// </summary>
        NoAudience          = 0x00000000,
        // Hardware Gateway Types
        GatewayASSA         = 0x00000001,
        GatewayEVR          = 0x00000002,
        GatewayPXL          = 0x00000004,
        GatewayNXT          = 0x00000008,
        GatewayAP           = 0x00000010,
        GatewaySCP          = 0x00000020,
        GatewaySchindler    = 0x00000040,
        GatewayLDAP         = 0x00000080,
        GatewayGLS          = 0x00000100,
        GatewayOther1       = 0x00000200,
        GatewayOther2       = 0x00000400,
        GatewayOther3       = 0x00000800,
        GatewayOther4       = 0x00001000,
        GatewayOther5       = 0x00002000,
        GatewayOther6       = 0x00004000,
        GatewayOther7       = 0x00008000,
        GatewayOther8       = 0x00010000,
        /// <summary>
        /// Mask of the seventeen gateway bits, ASSA (0x1) through Other8 (0x10000): 0x1FFFF is bits
        /// 0 to 16 set. (audience &amp; GatewayALL) != 0 tests whether any gateway is addressed.
        /// </summary>
        GatewayALL          = 0x0001FFFF,
        // GUI Client Types.
        GUI_Client          = 0x00020000,
        /// <summary>
        /// With GUI_Client at 0x20000 (bit 17), the GUI members up to GUI_Other8 at 0x40000000 (bit
        /// 30) each take one bit directly above the gateway mask.
        /// </summary>
        GUI_EVR             = 0x00040000,
        GUI_Maps            = 0x00080000,
        GUI_Repoprts        = 0x00100000,
        GUI_RollCall        = 0x00200000,
        GUI_PhotoID         = 0x00400000,
        GUI_Other1          = 0x00800000,
        GUI_Other2          = 0x01000000,
        GUI_Other3          = 0x02000000,
        GUI_Other4          = 0x04000000,
        GUI_Other5          = 0x08000000,
        GUI_Other6          = 0x10000000,
        GUI_Other7          = 0x20000000,
        GUI_Other8          = 0x40000000,
        GUI_Other9          = unchecked((int)0x80000000),
        GUI_Other10         = 0x00000001,
        GUI_ALL             = -0x0001FFFF,
        // Other Types.
        OTHER_AppServer     = 0x00000002,
        OTHER_WebService    = 0x00000004,
        OTHER_Other1        = 0x00000008,
        OTHER_Other2        = 0x00000010,
        OTHER_Other3        = 0x00000020,
        OTHER_Other4        = 0x00000040,
        OTHER_Other5        = 0x00000080,
        OTHER_Other6        = 0x00000100,
        OTHER_ALL           = 0x000801FE,
        // Audience Types.
        AUDIENCE_ALL        = unchecked((int)0xFFFFFFFF)
    }
    #endregion

    #region HID Card Formats enumeration
    /// <summary>
    /// Card formats fall into three numbered groups: fixed formats 0 to 9, the definable table from
    /// 100 to 131, and Unknown at 255. Every member has an explicit number, so reordering the
    /// declarations leaves the stored values unchanged. The codes from 10 to 99 and from 132 to 254
    /// have no name, and casting such a number gives an unnamed value whose ToString is just the
    /// digits.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum GalribexCardFormats : int
    {
        [Description("Standard 26 Bit Wiegand (No Parity)")]
        Standard26BitNoParity = 0,
        [Description("33 Generic Bit Wiegand")]
        HID33Bit = 1,
        [Description("34 Generic Bit Wiegand")]
        HID34Bit = 2,
        [Description("35 Generic Bit Wiegand")]
        HID35Bit = 3,
        [Description("36 Generic Bit Wiegand")]
        HID36Bit = 4,
        [Description("37 Generic Bit Wiegand (H10302: NO Facility Code)")]
        HID37Bit = 5,
        // Kept the following description in sync with the GalribexCore.
        [Description("37 Generic Bit Wiegand (H10304: WITH Facility Code)")]
        HID37BitWithFC = 6,
        [Description("40 Generic (28/10) Bit Wiegand")]
        Wiegand40Bit = 7,
        [Description("56 Generic Bit Wiegand")]
        Wiegand56Bit = 8,
        /// <summary>
        /// Custom (9) ends the fixed group. Numbers 10 to 99 stay unnamed until the definable table
        /// starts at 100.
        /// </summary>
        [Description("Custom Card Format")]
        Custom = 9,

        ///
        ///  Table of the definable card formats. Synchronized with the GalribexCore Defs.
        ///  
        [Description("26 Bit Wiegand HID H10301 STANDARD Card Format")]
        Wiegand26BitH10301 = 100,
        [Description("31 Bit Wiegand HID ADT Card Format")]
        Wiegand31BitHIDADT = 101,
        [Description("32 Bit Wiegand HID Check Point (No F/C) Card Format")]
        Wiegand32BitHIDCheckPoint = 102,
        [Description("32 Bit Wiegand Kastle Systems Card Format")]
        Wiegand32BitKastleSystems = 103,
        [Description("33 Bit Wiegand HID D10202 STANDARD Card Format")]
        Wiegand33BitHIDD10202 = 104,
        [Description("33 Bit Wiegand RS2-HID (R901592C) F/C 3 Card Format")]
        Wiegand33BitRS2HIDFC3 = 105,
        [Description("34 Bit Wiegand HID N1002 Card Format")]
        Wiegand34BitHIDN1002 = 106,
        [Description("34 Bit Wiegand AWID RS2 Card Format")]
        Wiegand34BitAWIDRS2 = 107,
        [Description("35 Bit Wiegand HID Corporate 1000 Card Format")]
        Wiegand35BitHIDCorporate1000 = 108,
        [Description("36 Bit Wiegand HID Simplex Card Format")]
        Wiegand36BitHIDSimplex = 109,
        [Description("37 Bit Wiegand HID H10302 (No F/C) STANDARD Card Format")]
        Wiegand37BitHIDH10302 = 110,
        [Description("37 Bit Wiegand HID H10304 (With F/C) STANDARD Card Format")]
        Wiegand37BitHIDH10304 = 111,
        [Description("37 Bit Wiegand Farpointe H10304 (With F/C) Card Format")]
        Wiegand37BitFarpointeH10304 = 112,
        [Description("37 Bit Wiegand HID PointGaurd MDI (With F/C) Card Format")]
        Wiegand37BitHIDH10302PointGuardMDI = 113,
        [Description("40 Bit Wiegand XceedID RS2 Card Format")]
        Wiegand40BitXceedIDRS2 = 114,
        [Description("40 Bit Wiegand Casi (No F/C) Card Format")]
        Wiegand40BitCasi = 115,
        [Description("33 Bit Wiegand DSX-HID (D10202) F/C 17 ASSA Abloy IP Lockset Card Format")]
        Wiegand33BitDSXHIDFC17ASSAAbloyIPLockset = 116,
        [Description("33 Bit Wiegand RS2-HID (R901592C) F/C 3 ASSA Abloy IP Lockset Card Format")]
        Wiegand33BitRS2HIDFC3ASSAAbloyIPLockset = 117,
        [Description("37 Bit Wiegand HID H10302 (No F/C) ASSA ABLOY IP Lockset Card Format")]
        Wiegand37BitHIDH10302ASSAAbloyIPLockset = 118,
        [Description("37 Bit Wiegand RS2-HID (H10304) F/C 900 ASSA ABLOY IP Lockset Card Format")]
        Wiegand37BitRS2HIDH10304FC900ASSAAbloyIPLockset = 119,
        // Synchronize these card descriptions with the GalribexCore definitions.
        [Description("26 Bit Indala No F/C No Parity")]
        Wiegand26BitIndalaNoFCNoParity = 120,
        /// <summary>
        /// Entries 120 to 131 follow on directly from the lockset entries that end at 119, so the
        /// table has no gap from 100 to 131.
        /// </summary>
        [Description("26 Bit Wiegand No F/C")]
        Wiegand26BitNoFC = 121,
        [Description("32 Bit Galribex MS Format No F/C No Parity")]
        Wiegand32BitGalribexMSFormatNoFCNoParity = 122,
        [Description("32 Bit Galribex MS Format With F/C, ( 5, 22 ) No Parity")]
        Wiegand32BitGalribexMSFormatWithFC5_22_NoParity = 123,
        [Description("40 Bit AWID No F/C No Parity")]
        Wiegand40BitAWIDNoFCNoParity = 124,
        [Description("40 Bit AWID With F/C, ( 15, 24 ) No Parity")]
        Wiegand40BitAWIDWithFC_15_24_NoParity = 125,
        [Description("48 Bit FASCN No F/C No Parity")]
        Wiegand48BitFASCNNoFCNoParity = 126,
        [Description("56 Bit Indala DesFire No F/C No Parity")]
        Wiegand56BitIndalaDesFireNoFCNoParity = 127,
        [Description("56 Bit Wiegand HID With F/C, ( 22, 32 ) No Parity")]
        Wiegand56BitHIDWithFC_22_32_NoParity = 128,
        [Description("56 Bit Wiegand MIFARE (CSN) No F/C No Parity")]
        Wiegand56BitMIFARE_CSN_NoFCNoParity = 129,
        [Description("64 Bit Galribex NXT No F/C No Parity")]
        Wiegand64BitGalribexNXTNoFCNoParity = 130,
        /// <summary>
        /// The table ends at 131. Unknown is placed apart at 255, so a new table entry can take 132
        /// without meeting it.
        /// </summary>
        [Description("64 Bit Wiegand With F/C, ( 16, 30 ) No Parity")]
        Wiegand64BitWithFC_16_30_NoParity = 131,
        // End Synchronize.
        [Description("Unknown Card Format")]
        Unknown = 255,
    }
    #endregion
    #region Mercury ControllerType enumeration
    /// <summary>
    /// Members without an explicit number take the previous member's value plus one, and that
    /// previous member can be an alias. Each explicit number here starts a new block. Inserting a
    /// non-alias member inside a block shifts every implicit value after it up to the next explicit
    /// assignment.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PXL_CONTROLLERS : int
    {
        /// <summary>
        /// OB0 is 0, so OB1 through OBIOS take 1 to 13 in declaration order.
        /// </summary>
        [Description("OB0")]
        OB0 = 0,
        [Description("OB1")]
        OB1,
        [Description("OB2")]
        OB2,
        [Description("OB3")]
        OB3,
        [Description("OB7")]
        OB7,
        [Description("OB9")]
        OB9,
        [Description("OB11")]
        OB11,
        [Description("OB100")]
        OB100,
        [Description("OB250")]
        OB250,
        [Description("OB2D")]
        OB2D,
        [Description("OPBIO")]
        OBIO,
        [Description("OB250S")]
        OB250S,
        [Description("OB2DS")]
        OB2DS,
        [Description("OBIOS")]
        OBIOS,
        /// <summary>
        /// PXL500 restarts numbering at 50, giving PXL5002D 51, PXL500IO 52 and PXL500SBG 53.
        /// </summary>
        [Description("PXL 500")]
        PXL500 = 50,
        [Description("PXL 500 2 Door")]
        PXL5002D,
        [Description("PXL 500 Input Output")]
        PXL500IO,
        [Description("PXL 500 plus Gate Board")]
        PXL500SBG,
        /// <summary>
        /// Block 60 to 63: PXL510, PXL5102D, PXL510IO, PXL510SBG.
        /// </summary>
        [Description("PXL 510 ")]
        PXL510 = 60,
        [Description("PXL 510 2 Door")]
        PXL5102D,
        [Description("PXL 510 Input Output")]
        PXL510IO,
        [Description("PXL 510 plus Gate Board")]
        PXL510SBG,
        /// <summary>
        /// EGGV is 101, and each ENTRAGUARD_n alias that follows copies the member declared just
        /// before it.
        /// </summary>
        [Description("Entraguard Silver 750")]
        EGGV = 101,
        /// <summary>
        /// The alias also sets the counter: EGGDV comes after ENTRAGUARD_1 (101) and so takes 102,
        /// not a fresh number. ENTRAGUARD_2 then copies 102.
        /// </summary>
        [Description("Entraguard Silver 750")] ENTRAGUARD_1 = EGGV,
        [Description("Entraguard Silver 750, Modem")]
        EGGDV,
        [Description("Entraguard Silver 750, Modem")] ENTRAGUARD_2 = EGGDV,
        [Description("Entraguard Platinum 5000")]
        EGPV,
        [Description("Entraguard Platinum 5000")] ENTRAGUARD_3 = EGPV,
        /// <summary>
        /// Two aliases share 103 with EGPV, after which EGPDV continues at 104 and EGG2V at 105.
        /// </summary>
        [Description("Entraguard Platinum 5000")] ENTRAGUARD_PLATINUM = EGPV,
        [Description("Entraguard Platinum 5000, Modem")]
        EGPDV,
        [Description("Entraguard Platinum 5000, Modem")] ENTRAGUARD_4 = EGPDV,
        [Description("Entraguard Titanium 250")]
        EGG2V,
        [Description("Entraguard Titanium 250")] ENTRAGUARD_TITANIUM = EGG2V,
        /// <summary>
        /// EGG2DV takes 106 and has no alias. 107 stays unnamed because EGG4V is set explicitly to
        /// 108.
        /// </summary>
        [Description("Entraguard Titanium 250, Modem")]
        EGG2DV,
        [Description("EntraGuard Steel with Internal Voice Modem (2000 Users)")]
        EGG4V = 108,
        [Description("EntraGuard Steel with Internal Voice Modem (2000 Users)")] ENTRAGUARD_5 = EGG4V,
        [Description("EntraGuard Steel with Internal Data/Voice Modem (2000 Users)")]
        EGG4DV,
        [Description("EntraGuard Steel with Internal Data/Voice Modem (2000 Users)")] ENTRAGUARD_6 = EGG4DV,
        /// <summary>
        /// LC500 block 112 to 115: standalone, I/O, 2-door, elevator board.
        /// </summary>
        [Description("Standalone LC500G")]
        LC500 = 112,
        [Description("LC500G with satellite board as I/O")]
        LC500IO,
        [Description("LC500G with satellite board as 2-door")]
        LC5002D,
        [Description("LC500G with satellite elevator board (SB-G)")]
        LC500SBG,
        /// <summary>
        /// PXLG500 block 120 to 123, in the same board order as the LC500 block.
        /// </summary>
        [Description("Standalone PXL500G")]
        PXLG500 = 120,
        [Description("PXL500G with satellite board as I/O")]
        PXLG500IO,
        [Description("PXL500G with satellite board as 2-door")]
        PXLG5002D,
        [Description("PXL500G with satellite elevator board (SB-G)")]
        PXLG500SBG,
        /// <summary>
        /// Block 144 to 147: PXL380, PXL382D, PXL382DX, PXL382IO.
        /// </summary>
        [Description("PXL 380")]
        PXL380 = 144,
        [Description("PXL 380 2 Door")]
        PXL382D,
        [Description("PXL 382 2 Door")]
        PXL382DX,
        [Description("PXL 382 Input Output")]
        PXL382IO,
        /// <summary>
        /// KIWI block 154 to 157, in the same order as the 144 block.
        /// </summary>
        [Description("PXL 160")]
        KIWI160 = 154,
        [Description("PXL 160 2 Door")]
        KIWI162D,
        [Description("PXL 162 2 Door")]
        KIWI162DX,
        [Description("PXL 162 Input Output")]
        KIWI162IO,
        // Elevator and gate controllers (PXLController.IsElev / IsGate).
        [Description("Elevator")] ELEV = 160,
        /// <summary>
        /// ELEV above is 160. The seven members that follow take 161 through 167, ending at
        /// GATEIODV.
        /// </summary>
        [Description("Elevator 2")] ELEV2,
        [Description("Elevator Input Output")] ELEVIO,
        [Description("Elevator 8")] ELEV8,
        [Description("Gate")] GATE,
        [Description("Gate, Modem")] GATEDV,
        [Description("Gate Input Output")] GATEIO,
        [Description("Gate Input Output, Modem")] GATEIODV,
        // Models that 003's controller objects name.
        [Description("PXL 520")] PXL_520 = 170,
        /// <summary>
        /// PXL_520 is 170, so PXL_1000 is 171 and so on up to PXL_7000 at 178. 179 is unnamed.
        /// </summary>
        [Description("PXL 1000")] PXL_1000,
        [Description("PXL 1500")] PXL_1500,
        [Description("PXL 2000")] PXL_2000,
        [Description("PXL 2010")] PXL_2010,
        [Description("PXL 2500")] PXL_2500,
        [Description("PXL 3000")] PXL_3000,
        [Description("PXL 5000")] PXL_5000,
        [Description("PXL 7000")] PXL_7000,
        /// <summary>
        /// ACP models run from 180 (PXL_500G_ACP) to 188 (PXL_8000I_ACP).
        /// </summary>
        [Description("PXL 500G ACP")] PXL_500G_ACP = 180,
        [Description("PXL 500I ACP")] PXL_500I_ACP,
        [Description("PXL 520G ACP")] PXL_520G_ACP,
        [Description("PXL 2000G ACP")] PXL_2000G_ACP,
        [Description("PXL 2000I ACP")] PXL_2000I_ACP,
        [Description("PXL 4000G ACP")] PXL_4000G_ACP,
        [Description("PXL 4000I ACP")] PXL_4000I_ACP,
        [Description("PXL 8000G ACP")] PXL_8000G_ACP,
        [Description("PXL 8000I ACP")] PXL_8000I_ACP,

        /// <summary>
        /// 255 lies above the highest model code, 188, and marks a type that matches no model.
        /// </summary>
        [Description("Unknown Controller Type")]
        OB_NONE = 255
    }
    #endregion
    #region Mercury SourceType enumeration
    /// <summary>
    /// Source codes pair each tranSrc name with one or more shorter aliases on the same number, for
    /// example tranSrcMP, InputPoint and 7. A value read as a number matches every alias equally,
    /// so compare numbers and not names.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum MercurySourceTypes : int
    {
        /// <summary>
        /// tranSrcScpDiag and None both equal 0, so a zero source has two names with different
        /// Description text.
        /// </summary>
        [Description("SCP diagnostics")]
        tranSrcScpDiag = 0,
        // Controller Tamper Inputs.
        [Description("Controller Unknown")]
        None = 0,
        [Description("SCP to HOST comm driver")]
        tranSrcScpCom = 1,
        [Description("Controller Com")]
        ControllerCom = 1,
        [Description("SCP local monitor points")]
        tranSrcScpLcl = 2,
        [Description("Controller Tamper")]
        ControllerTamper = 2,
        [Description("SIO diagnostics")]
        tranSrcSioDiag = 3,
        [Description("SIO comm driver")]
        tranSrcSioCom = 4,
        /// <summary>
        /// SubCtrlCom shares 4 with tranSrcSioCom.
        /// </summary>
        [Description("Subcontroller or Slave COM")]
        SubCtrlCom = 4,
        [Description("SIO cabinet tamper")]
        tranSrcSioTmpr = 5,
        [Description("Subcontroller Cabinet Tamper")]
        SubCtrlTamper = 5,
        [Description("SIO power monitor")]
        tranSrcSioPwr = 6,
        [Description("Subcontroller Tamper")]
        SubCtrlPwrPwrTamper = 6,
        // Input Types.
        [Description("Alarm Monitor Point")]
        tranSrcMP = 7,
        [Description("Input Point")]
        InputPoint = 7,
        // Output Types.
        [Description("Output Control Point")]
        tranSrcCP = 8,
        [Description("Output Point")]
        OutputPoint = 8,
        // Door Types.
        [Description("Access Control Reader (ACR)")]
        tranSrcACR = 9,
        /// <summary>
        /// Three names share 9: tranSrcACR, Reader and Door.
        /// </summary>
        [Description("Reader")]
        Reader = 9,
        [Description("Door")]
        Door = 9,
        [Description("ACR: reader tamper monitor")]
        tranSrcAcrTmpr = 10,
        /// <summary>
        /// 12 has no name here. A source of 12 casts to an unnamed value, and its ToString is "12".
        /// </summary>
        [Description("ACR: door position sensor")]
        tranSrcAcrDoor = 11,
        [Description("Door, Contact")]
        DoorContact = 11,
        [Description("ACR: 1'st 'Request to exit' input")]
        tranSrcAcrRex0 = 13, // Door Primary REX not deined in the manual API for PXL.
        [Description("Door: Primary REX")]
        PrimaryREX = 13,
        [Description("ACR: 2'nd 'Request to exit' input")]
        tranSrcAcrRex1 = 14, // Door Secondary REX not deined in the manual API for PXL.
        [Description("Door: Secondary REX")]
        SecondaryREX = 14,
        // Command Request Types.
        [Description("Timezone")]
        tranSrcTimeZone = 15,
        [Description("Time Schedule")]
        TimeSchedule = 15,
        [Description("Procedure (action list)")]
        tranSrcProcedure = 16,
        [Description("Macro")]
        Macro = 16,
        [Description("Action Trigger")]
        tranSrcTrigger = 17,
        [Description("Trigger")]
        Trigger = 17,
        /// <summary>
        /// tranSrcTrigVar (18) and tranSrcMPG (19) have no short aliases.
        /// </summary>
        [Description("Trigger Variable")]
        tranSrcTrigVar = 18,
        // Primary/Active Inputs Source Types.
        [Description("Monitor Point Group")]
        tranSrcMPG = 19,
        // Access Control Area, a logical group of doors. Instantiated by ACM.
        [Description("Access Control Area")]
        tranSrcArea = 20,
        [Description("Area")]
        Area = 20,
        [Description("ACR: the alternate reader's tamper monitor")]
        tranSrcAcrTmprAlt = 21,
        [Description("IPS Group")]
        tranSrcIPS = 22, // PXL: 49742-TM-B0-A14.pdf, page: 268.

        // Panel types. Defined by GalribexCore.
        [Description("Alarm Panel Type 1")]
        AlarmPanelType1 = 32,
        /// <summary>
        /// Panel types use 32 to 35, so 23 to 31 stay unnamed after tranSrcIPS (22).
        /// </summary>
        [Description("Alarm Panel Type 2")]
        AlarmPanelType2 = 33,
        [Description("Alarm Panel Type 3")]
        AlarmPanelType3 = 34,
        [Description("Other Panel Type 1")]
        OtherPanelType = 35,

        // Local lock and Global lock points.
        [Description("Global Lock Input")]
        GlobalLockMP = (0x07 + ( 0x100 * 1 ) ),
        /// <summary>
        /// Each lock value is a point source of 7 in the low byte plus a selector times 0x100.
        /// GlobalLockMP is 7 + 256 = 263 and GlobalUnlockMP is 7 + 512 = 519. (value &amp; 0xFF)
        /// yields 7, the same as InputPoint, for both.
        /// </summary>
        [Description("Global Unlock Input")]
        GlobalUnlockMP = (0x07 + ( 0x100 * 2 ) ),

        /// <summary>
        /// Unknown is 255, which is below the two lock values (263, 519). It is not the largest
        /// member, so it cannot serve as an upper bound.
        /// </summary>
        [Description("UNKNOWN")]
        Unknown = 255
    }
    #endregion
    #region Mercury TransactionType enumeration
    /// <summary>
    /// Transaction type codes with explicit numbers and gaps: 20, 24 to 31, 34 to 36 and 39 to 52
    /// have no name.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum MercuryTransTypes : int
    {
        [Description("Unknown")]
        tranTypeUnknown = 0,
        // Table of possible Tran Messages, 07-570-01-0.4.pdf
        [Description("System")]
        tranTypeSys = 1, // Only in 49742-TM-B0-A12.pdf.
        [Description("SIO communication status report")]
        tranTypeSioComm = 2,
        [Description("binary card data")]
        tranTypeCardBin = 3,
        [Description("card data")]
        tranTypeCardBcd = 4,
        [Description("formatted card: f/c, c/n, i/c") ]
        tranTypeCardFull = 5,
        [Description("formatted card: card number only") ]
        tranTypeCardID = 6,
        [Description("change-of-state") ]
        tranTypeCoS = 7,
        [Description("exit request") ]
        tranTypeREX = 8,
        [Description("Door Sts Monitor Change-Of-State")]
        tranTypeCoSDoor = 9,
        [Description("procedure (command list) log")]
        tranTypeProcedure = 10,
        [Description("User Command Request report")]
        tranTypeUserCmnd = 11,
        [Description("change of state: tv, tz, trig")]
        tranTypeActivate = 12,
        [Description("ACR mode change") ]
        tranTypeAcr = 13,
        [Description("Monitor Point Group status change")]
        tranTypeMpg = 14, // Monitor Point Group Cos
        [Description("Access Control Area")]
        tranTypeArea = 15, // Doors Group
        [Description("asset transaction")]
        tranTypeAsset = 16, // 8407 and 8427
        [Description("Biometric Data")]
        tranTypeBio1 = 17,
        // Only in 49742-TM-B0-A11.pdf. Page 132.
        [Description("Extended User Command")]
        tranTypeUserCmndX = 18,
        [Description("Use Limit report")]
        tranTypeUseLimit = 19,
        /// <summary>
        /// 20 is skipped, so this 64-bit card-number entry follows tranTypeUseLimit (19) at 21.
        /// </summary>
        [Description("formatted card: f/c, c/n-64-bit, i/c")]
        tranTypeDblCardFull = 21, // 8432
        [Description("formatted card: 52-bit card number only")]
        tranTypeDblCardID = 22, // 845C
        [Description("Intrusion Processor Support report")]
        tranTypeMpgIps = 23, // Only in 49742-TM-B0-A11.pdf. Page 138.

        /// <summary>
        /// Types 32 and 33 repeat the asset and biometric descriptions of 16 and 17, so the same
        /// Description text maps to two numbers.
        /// </summary>
        [Description("asset transaction")]
        tranTypeAssetI64 = 32, // 49742-TM-B0-A14.pdf. Page 169.
        [Description("Biometric Data")]
        tranTypeBio1I64 = 33, // 49742-TM-B0-A14.pdf. Page 183.
        // Only in 49742-TM-B0-A12.pdf.
        [Description("formatted card: f/c, c/n-64-bit, i/c")]
        tranTypeI64CardFull = 37, // C433, Page 187.
        [Description("formatted card: 64-bit card number only")]
        tranTypeI64CardID = 38, // C446
        [Description("formatted card: f/c, c/n-64-bit, 32-bit i/c")]
        tranTypeI64CardFullIc32 = 53, // 8442, Page 235.
        /// <summary>
        /// 0x7E is 126 and 0x7F is 127, the two highest codes in the enum.
        /// </summary>
        [Description("ASCII diagnostic message")]
        tranTypeAsci = 0x7E,
        [Description("SIO comm diagnostics")]
        tranTypeSioDiag = 0x7F
    }
    #endregion

    #region PXL Reader Status enumeration. (This is bit wise OR'd with low bits of the CMState, andthen subsequenty masked with 0x3F )
    /// <summary>
    /// Short-based mode values. The Unused_ members keep 4, 6 and 8 named so the numbers stay
    /// aligned.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PXLReaderModes : short
    {
        // GalribexCore's Reader Status Objects "Mode" variable reflects this state's value.
        [Description("Unknown or Uninitialized")]
        NotInitialized = 0,
        [Description("Lock Down")]
        LockDown = 1, // Defined by Galribex in AcrDefinitions.h
        [Description("Unlocked")]
        Unlocked = 2, // Defined by Galribex in AcrDefinitions.h
        [Description("Lock Out")]
        LockOut = 3, // Defined by Galribex in AcrDefinitions.h
        [Description("Not Used by PXL: Facility Code")]
        Unused_FCMode = 4, // Defined by Galribex in AcrDefinitions.h
        [Description("Card Only")]
        CardOnly = 5, // Defined by Galribex in AcrDefinitions.h
        [Description("Not Used by PXL: PIN Only")]
        Unused_PinOnly = 6, // Defined by Galribex in AcrDefinitions.h
        [Description("Card and PIN")]
        CardAndPin = 7, // Defined by Galribex in AcrDefinitions.h
        /// <summary>
        /// 9 to 31 have no mode. The status values 32 and 33 are both below 64, so a 0x3F mask
        /// leaves them intact.
        /// </summary>
        [Description("Not Used by PXL: PIN or Card")]
        Unused_PinOrCard = 8, // Defined by Galribex, manual API is wrong.
        // PXLReaderStatus used this value in the low byte of the Mode variable for indicating the PXL Commuication Status.
        [Description("PXL Unit is Offline")]
        PxlOffline = 32, // Defined by Galribex in AcrDefinitions.h
        // Defined by GalribexCore as it provides a status for "TML_NO_ACR".
        [Description("Invalid Door, ( Not supported by PXL Model )")]
        InvalidDoor = 33, // Defined by Galribex in AcrDefinitions.h
    }
    #endregion
    #region PXL Decoder Number enumeration
    /// <summary>
    /// Reader numbers are zero-based: Reader1 is 0 and Reader2 is 1, while -1 means no reader is
    /// assigned.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PXLReaderNumber : int
    {
        [Description("Unassigned")]
        Unassigned = -1, // Defined by Galribex.
        [Description("Reader 1")]
        Reader1 = 0, // Defined by Galribex.
        [Description("Reader 2")]
        Reader2 = 1 // Defined by Galribex.
    }
    #endregion
    #region PXL Input Points enumeration
    /// <summary>
    /// Reader-1 door points use negative numbers from -4 to -1. Zero upward is shared: the same
    /// number names both a reader-2 door point and a general input, so the meaning depends on how
    /// the controller is set up.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PXLInputPoints : int
    {
        [Description("UNUSED!")]
        Unused = -2,
        /// <summary>
        /// Declaration order differs from value order: Door1Contact (-4) and Door1RTE (-3) are
        /// declared after Unused (-2).
        /// </summary>
        [Description("Reader 1 Door Contact")]
        Door1Contact = -4,
        [Description("Reader 1 RTE")]
        Door1RTE = -3,
        /// <summary>
        /// GlobalLock and Door1AuxRTE are the same value, -1.
        /// </summary>
        [Description("Global Lock or AUX RTE")]
        GlobalLock = -1,
        [Description("Reader 1 AUX RTE")]
        Door1AuxRTE = -1,
        /// <summary>
        /// 0 is both Door2Contact and GeneralInput1. Likewise 1 is Door2RTE and GeneralInput2, and
        /// 2 is Door2AuxRTE and GeneralInput3.
        /// </summary>
        [Description("Reader 2 Door Contact")]
        Door2Contact = 0,
        [Description("General Input 1")]
        GeneralInput1 = 0,
        [Description("Reader 2 RTE")]
        Door2RTE = 1,
        [Description("General Input 2")]
        GeneralInput2 = 1,
        [Description("Reader 2 AUX RTE")]
        Door2AuxRTE = 2,
        [Description("General Input 3")]
        GeneralInput3 = 2,
        /// <summary>
        /// From here on, only general inputs remain, and input n has value n - 1, up to
        /// GeneralInput8 at 7.
        /// </summary>
        [Description("General Input 4")]
        GeneralInput4 = 3,
        [Description("General Input 5")]
        GeneralInput5 = 4,
        [Description("General Input 6")]
        GeneralInput6 = 5,
        [Description("General Input 7")]
        GeneralInput7 = 6,
        [Description("General Input 8")]
        GeneralInput8 = 7
    }
    #endregion
    #region PXL Output Points enumeration
    /// <summary>
    /// Outputs use the same scheme as PXLInputPoints: reader-1 relays are negative, and zero upward
    /// names either reader-2 relays or general outputs.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PXLOutputPoints : int
    {
        /// <summary>
        /// Door1Lock is -2 and Door1Alarm is -1.
        /// </summary>
        [Description("Reader 1 Lock Relay")]
        Door1Lock = -2,
        [Description("Reader 1 Alarm Relay")]
        Door1Alarm = -1,
        /// <summary>
        /// Door2Lock shares 0 with GeneralOutput1, and Door2Alarm shares 1 with GeneralOutput2.
        /// </summary>
        [Description("Reader 2 Lock Relay")]
        Door2Lock = 0,
        [Description("General Purpose Output 1")]
        GeneralOutput1 = 0,
        [Description("Reader 2 Alarm Relay")]
        Door2Alarm = 1,
        [Description("General Purpose Output 2")]
        GeneralOutput2 = 1,
        [Description("General Purpose Output 3")]
        GeneralOutput3 = 2,
        [Description("General Purpose Output 4")]
        GeneralOutput4 = 3
    }
    #endregion
    #region PXL Global Lock Options enumeration
    /// <summary>
    /// Plain codes, not flags: each option is a single value from 0 to 5, and options are not
    /// combined.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PXLGlobalLockOptions : int
    {
        [Description("Use Individual Door Settings")]
        GLDisable = 0, // Defined by Galribex in AcrDefinitions.h
        /// <summary>
        /// LockNoOption is an alias of 0, so it matches GLDisable in any comparison.
        /// </summary>
        [Description("Use Individual Door Settings")] LockNoOption = GLDisable,
        [Description("Global Lock Only")]
        GLLock = 1, // Defined by Galribex in AcrDefinitions.h
        [Description("Global Lockout")]
        GLLockout = 2, // Defined by Galribex in AcrDefinitions.h
        [Description("Global Lockout allow Total Access")]
        GLLockoutAllow = 3, // Defined by Galribex in AcrDefinitions.h
        [Description("Global Lockdown")]
        GLLockdown = 4, // Defined by Galribex in AcrDefinitions.h
        [Description("Global Lockdown allow Total Access")]
        GLLockdownAllow = 5, // Defined by Galribex in AcrDefinitions.h
    }
    #endregion
    #region PXL Global Unlock Options enumeration
    /// <summary>
    /// Only two codes, 0 and 1. UnlockNoOption aliases 0.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PXLGlobalUnlockOptions : int
    {
        [Description("Use Individual Door Settings")]
        GUDisable = 0, // Defined by Galribex in AcrDefinitions.h
        [Description("Use Individual Door Settings")] UnlockNoOption = GUDisable,
        [Description("Unlock All Doors")]
        GUUnlock = 1, // Defined by Galribex in AcrDefinitions.h
    }
    #endregion
    #region PXL Physical Inputs enumeration
    /// <summary>
    /// Zero-based: PhysicalInputN has value N - 1, so the twelve inputs span 0 to 11.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PXLPhysicalInputs : int
    {
        [Description("Physical Input Point 1")]
        PhysicalInput1 = 0,
        [Description("Physical Input Point 2")]
        PhysicalInput2 = 1,
        [Description("Physical Input Point 3")]
        PhysicalInput3 = 2,
        [Description("Physical Input Point 4")]
        PhysicalInput4 = 3,
        [Description("Physical Input Point 5")]
        PhysicalInput5 = 4,
        [Description("Physical Input Point 6")]
        PhysicalInput6 = 5,
        [Description("Physical Input Point 7")]
        PhysicalInput7 = 6,
        [Description("Physical Input Point 8")]
        PhysicalInput8 = 7,
        [Description("Physical Input Point 9")]
        PhysicalInput9 = 8,
        [Description("Physical Input Point 10")]
        PhysicalInput10 = 9,
        [Description("Physical Input Point 11")]
        PhysicalInput11 = 10,
        [Description("Physical Input Point 12")]
        PhysicalInput12 = 11
    }
    #endregion
    #region PXL Physical Outputs enumeration
    /// <summary>
    /// Zero-based like the physical inputs: six outputs span 0 to 5.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum PXLPhysicalOutputs : int
    {
        [Description("Physical Output Point 1")]
        PhysicalOutput1 = 0,
        [Description("Physical Output Point 2")]
        PhysicalOutput2 = 1,
        [Description("Physical Output Point 3")]
        PhysicalOutput3 = 2,
        [Description("Physical Output Point 4")]
        PhysicalOutput4 = 3,
        [Description("Physical Output Point 5")]
        PhysicalOutput5 = 4,
        [Description("Physical Output Point 6")]
        PhysicalOutput6 = 5
    }
    #endregion
    #region Bit Enumerations (MercuryArming,RollCall, OverrideCapability)
    /// <summary>
    /// Flags enum on a 64-bit base. FullControl is the union of the two single rights.
    /// </summary>
    [Flags()]
    public enum MPOverrideCapability : long
    {
        NoControl = 0,
        MaskPoint = 1,
        UnmaskPoint = 2,
        /// <summary>
        /// 3 = MaskPoint (1) | UnmaskPoint (2). HasFlag(MaskPoint) is therefore true for
        /// FullControl.
        /// </summary>
        FullControl = 3,
    }
    #endregion

    #region HolidaysMask / HolidaysMap
    /// <summary>
    /// Flags enum on a short base, with one bit per holiday type in the low byte.
    /// </summary>
    [Flags()]
    public enum HolidaysMask : short
    {
        [Description("No Holidays Selected")]
        None = 0x00,
        [Description("Holiday Type 1")]
        Type1 = 0x01,
        [Description("Holiday Type 2")]
        Type2 = 0x02,
        [Description("Holiday Type 3")]
        Type3 = 0x04,
        [Description("Holiday Type 4")]
        Type4 = 0x08,
        [Description("Holiday Type 5")]
        Type5 = 0x10,
        [Description("Holiday Type 6")]
        Type6 = 0x20,
        [Description("Holiday Type 7")]
        Type7 = 0x40,
        [Description("Holiday Type 8")]
        Type8 = 0x80,
        /// <summary>
        /// 0xFF is Type1 through Type8 OR'd together, which is 255 and fits easily in a short.
        /// </summary>
        [Description("All Holiday Types")]
        AllTypes = 0xFF,
    }
    /// <summary>
    /// Byte-based flags with the same bit layout as HolidaysMask. The HolidayTypeN aliases count
    /// from zero.
    /// </summary>
    [Flags()]
    public enum HolidaysMap : byte
    {
        [Description("None")]
        None = 0x00,
        [Description("Type 1")]
        Type1 = 0x01,
        /// <summary>
        /// The aliases are zero-based: HolidayType0 is Type1 (0x01), and HolidayType7 is Type8
        /// (0x80).
        /// </summary>
        [Description("Type 1")] HolidayType0 = Type1,
        [Description("Type 2")]
        Type2 = 0x02,
        [Description("Type 2")] HolidayType1 = Type2,
        [Description("Type 3")]
        Type3 = 0x04,
        [Description("Type 3")] HolidayType2 = Type3,
        [Description("Type 4")]
        Type4 = 0x08,
        [Description("Type 4")] HolidayType3 = Type4,
        [Description("Type 5")]
        Type5 = 0x10,
        [Description("Type 5")] HolidayType4 = Type5,
        [Description("Type 6")]
        Type6 = 0x20,
        [Description("Type 6")] HolidayType5 = Type6,
        [Description("Type 7")]
        Type7 = 0x40,
        [Description("Type 7")] HolidayType6 = Type7,
        [Description("Type 8")]
        Type8 = 0x80,
        [Description("Type 8")] HolidayType7 = Type8,
        /// <summary>
        /// 0xFF sets all eight bits and is the largest value a byte holds.
        /// </summary>
        [Description("All")]
        ALL = 0xFF,
    }
    #endregion
    #region InputPoint / OutputPoint Types
    /// <summary>
    /// Two negative codes sit below the real input types, which count from 0.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum InputPointTypes : int
    {
        /// <summary>
        /// NeverUsed (-2) and Unassigned (-1) both sort below Contact (0), so any value &gt;= 0 is
        /// an assigned type.
        /// </summary>
        [Description("Never Used")]
        NeverUsed = -2,
        [Description("Unassigned")]
        Unassigned = -1,
        [Description("Door Contact")]
        Contact = 0,
        [Description("REX 1")]
        REX1 = 1,
        [Description("REX 2")]
        REX2 = 2,
        [Description("Monitor Point")]
        MonitorPoint = 3,
        [Description("Elevator Feedback")]
        ElevatorFeedback = 4,
        /// <summary>
        /// GlobalOrAuxREX is 20, so 5 to 19 have no input type.
        /// </summary>
        [Description("Global Unlock or REX 2")]
        GlobalOrAuxREX = 20
    }
    /// <summary>
    /// Unlike the input types, Unassigned here is 0 and real types start at 4, leaving 1 to 3
    /// unnamed.
    /// </summary>
    [TypeConverter(typeof(EnumDescriptionAttribute))]
    public enum OutputPointTypes : int
    {
        /// <summary>
        /// A zero-initialised OutputPointTypes field reads as Unassigned, because default(enum) is
        /// 0.
        /// </summary>
        [Description("Unassigned")]
        Unassigned = 0,
        [Description("Control Point")]
        ControlPoint = 4,
        [Description("Strike Output")]
        Strike = 5,
        [Description("Elevator Output")]
        Elevator = 6,
        [Description("PXL Alarm Relay")]
        AlarmRelay = 7
    }
    #endregion

    #endregion
}
