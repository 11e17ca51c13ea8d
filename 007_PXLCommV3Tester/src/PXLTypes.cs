/*
 * Defines the tester's command bytes, the controller unit numbers, a byte-overlay view of the
 * controller status record and the conversion from a controller clock value to DateTime. A
 * received status record can be copied into the struct's fixedBuffer and then read through named
 * fields at fixed offsets.
 */
using System;
using System.Runtime.InteropServices;

namespace PXLCommV3Tester
{
    /// <summary>Application command bytes, as PXLCommands' CMD_* constants.</summary>
    public enum PXL_Commands : byte
    {
        /// <summary>
        /// Each value is taken from the matching PXLCommands constant, so the byte a tester command
        /// carries is the one the library defines.
        /// </summary>
        RPT_NET_STATUS = PXLCommands.CMD_GET_NETWORKSTATUS,
        RPT_UNT_STATUS = PXLCommands.CMD_GET_CONTROLLERSTATUS,
        AUTOCONFIG = PXLCommands.CMD_AUTOCONFIG,
        SET_DST = PXLCommands.CMD_SET_DST,
        END_MONITOR = PXLCommands.CMD_END_MONITOR,
    }

    /// <summary>Controller numbers on a PXL network, 0 to 127.</summary>
    public enum PxlUnitNumbers
    {
        /// <summary>
        /// Undefined is -1, so Unit0, which follows it, is 0 and each UnitN equals N. BaseClass
        /// returns Undefined by default.
        /// </summary>
        Undefined = -1,
        Unit0, Unit1, Unit2, Unit3, Unit4, Unit5, Unit6, Unit7, Unit8, Unit9, Unit10, Unit11, Unit12, Unit13, Unit14, Unit15,
        Unit16, Unit17, Unit18, Unit19, Unit20, Unit21, Unit22, Unit23, Unit24, Unit25, Unit26, Unit27, Unit28, Unit29, Unit30, Unit31,
        Unit32, Unit33, Unit34, Unit35, Unit36, Unit37, Unit38, Unit39, Unit40, Unit41, Unit42, Unit43, Unit44, Unit45, Unit46, Unit47,
        Unit48, Unit49, Unit50, Unit51, Unit52, Unit53, Unit54, Unit55, Unit56, Unit57, Unit58, Unit59, Unit60, Unit61, Unit62, Unit63,
        Unit64, Unit65, Unit66, Unit67, Unit68, Unit69, Unit70, Unit71, Unit72, Unit73, Unit74, Unit75, Unit76, Unit77, Unit78, Unit79,
        Unit80, Unit81, Unit82, Unit83, Unit84, Unit85, Unit86, Unit87, Unit88, Unit89, Unit90, Unit91, Unit92, Unit93, Unit94, Unit95,
        Unit96, Unit97, Unit98, Unit99, Unit100, Unit101, Unit102, Unit103, Unit104, Unit105, Unit106, Unit107, Unit108, Unit109, Unit110, Unit111,
        Unit112, Unit113, Unit114, Unit115, Unit116, Unit117, Unit118, Unit119, Unit120, Unit121, Unit122, Unit123, Unit124, Unit125, Unit126, Unit127,
    }

    /// <summary>
    /// The controller status record (reply to RPT_UNT_STATUS), multi-byte values high byte
    /// first on the wire. A legacy controller sends a shorter record without the new-panel flag.
    /// </summary>
    [StructLayout(LayoutKind.Explicit, Pack = 1)]
    public unsafe struct PXLUnitStatus
    {
        /// <summary>
        /// The buffer and the named fields share the same bytes, so filling the buffer fills the
        /// fields.
        /// </summary>
        [FieldOffset(0)] public fixed byte fixedBuffer[CtlrStatusResponse.BUFF_SIZE];
        [FieldOffset(0)] public byte RecordLength;
        [FieldOffset(1)] public byte Command;
        [FieldOffset(2)] public byte UnitID;
        /// <summary>
        /// The fields follow one another without gaps: a 4-byte value at offsets 3 to 6, then
        /// 2-byte counters at 7, 9, 11, 13 and 15.
        /// </summary>
        [FieldOffset(3)] public UInt32 TimeStamp;
        [FieldOffset(7)] public UInt16 EventCount;
        [FieldOffset(9)] public UInt16 KeyCount;
        [FieldOffset(11)] public UInt16 PowerOnSelfTestFailCount;
        [FieldOffset(13)] public UInt16 WarmResetCount;
        [FieldOffset(15)] public UInt16 ColdResetCount;
        [FieldOffset(17)] public byte PXL250UnitType;
        [FieldOffset(18)] public byte SurfaceMountVersionUnitType;
        [FieldOffset(19)] public byte PXL500UnitType;
        [FieldOffset(20)] public byte FirmwareMajor;
        [FieldOffset(21)] public byte FirmwareMinor;
        [FieldOffset(22)] public byte FirmwareRev;
        /// <summary>
        /// This field sits at the buffer's last byte rather than right after FirmwareRev, so it
        /// reads the end of a full-length record. A shorter legacy record does not reach it.
        /// </summary>
        [FieldOffset(CtlrStatusResponse.BUFF_SIZE - 1)] public byte PxlIsNewPanel;
    }

    public static class PXLConversions
    {
        /// <summary>A controller clock value: seconds since 1 January 1970, controller local time.</summary>
        public static DateTime GetDateFromProx(UInt32 seconds)
        {
            // The result has no time-zone kind and is not converted. For example, 86400 gives 2
            // January 1970 00:00, and even UInt32.MaxValue lands in the year 2106, within
            // DateTime's range.
            return new DateTime(1970, 1, 1).AddSeconds(seconds);
        }
    }
}
