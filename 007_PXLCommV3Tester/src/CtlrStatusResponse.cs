/*
 * Decodes a controller status reply. The constructor zeros a 70-byte record, copies up to 70 bytes
 * of the packet into it, and byte-swaps the counters and timestamp once. It then caches the
 * firmware major, minor and revision as strings. ControllerType takes the unit type from the first
 * of three type bytes that is set. NewPanelStatus maps that type, the record length and the
 * firmware version to LEGACY, NEXTGEN or EG, comparing version parts through CompareVersionPart.
 */
using System;

namespace PXLCommV3Tester
{
    public class CtlrStatusResponse : BaseResponse
    {
        /// <summary>
        /// ControllerType uses this value to tell that a type byte is empty, and then falls through
        /// to the next type byte.
        /// </summary>
        public const byte NO_TYPE = 0xFF;   // Nonexistent Type
        public const byte BUFF_SIZE = 70;   // Enough to store the entire response

        /// <summary>
        /// These are the results of NewPanelStatus. No path in that property returns NOTKNOWN.
        /// </summary>
        public enum NewPanelType
        {
            LEGACY,
            NEXTGEN,
            EG,

            NOTKNOWN = 0xFF
        }

        //--------------------------------------
        // Full set of supported panels
        //--------------------------------------
        public enum PXL_CONTROLLERS
        {
            // Legacy panels
            OB0 = 0x00,
            OB1 = 0x01,
            OB2 = 0x02,
            OB3 = 0x03,
            OB7 = 0x04,
            OB9 = 0x05,
            OB11 = 0x06,
            OB100 = 0x07,
            OB250 = 0x08,
            OB2D = 0x09,
            OBIO = 0x0A,
            OB250S = 0x0B,
            OB2DS = 0x0C,
            OBIOS = 0x0D,
            
            // NextGen panels
            PXL500 = 0x32,
            PXL5002D = 0x33,
            PXL500IO = 0x34,
            PXL500SBG = 0x35,
            PXL510 = 0x3C,
            PXL5102D = 0x3D,
            PXL510IO = 0x3E,
            PXL510SBG = 0x3F,
            
            // EG panels
            EGGV = 0x65,
            EGGDV = 0x66,
            EGPV = 0x67,
            EGPDV = 0x68,
            EGG2V = 0x69,
            EGG2DV = 0x6A,
            EGG4V = 0x6C,
            EGG4DV = 0x6D,

            // LC Panels
            LC500 = 0x70,
            LC500IO = 0x71,
            LC5002D = 0x72,
            LC500SBG = 0x73,

            // PXLG500 Panels
            PXLG500 = 0x78,
            PXLG500IO = 0x79,
            PXLG5002D = 0x7A,
            PXLG500SBG = 0x7B,

            // PXL380 Panels
            PXL380 = 0x90,
            PXL382D = 0x91,
            PXL382DX = 0x92,
            PXL382IO = 0x93,

            // Kiwi Panels
            KIWI160 = 0x9A,
            KIWI162D = 0x9B,
            KIWI162DX = 0x9C,
            KIWI162IO = 0x9D,

            /// <summary>
            /// This equals NO_TYPE. When all three type bytes are 0xFF, ControllerType returns
            /// OB_NONE, and NewPanelStatus sends that to its default case, which gives NEXTGEN.
            /// </summary>
            OB_NONE = 0xFF
        }

        //--------------------------------------
        // Full set of firmware version number for eg panels  
        //--------------------------------------

        private static string EGP_FIRMWARE_MAJOR_STRING = "9";
        /// <summary>
        /// With the major part below, this sets the EGP threshold at 9.2.01. NewPanelStatus reports
        /// EG at or above it and LEGACY below it.
        /// </summary>
        private static string EGP_FIRMWARE_MINOR_STRING = "2";
        /// <summary>
        /// Version parts are compared as numbers when both parse, so a two-digit part such as
        /// "10" sorts after "9".
        /// </summary>
        private static string EGP_FIRMWARE_REV_STRING = "01";

        //--------------------------------------
        // Full set of firmware version number for EGS panels
        //--------------------------------------

        private static string EGS_FIRMWARE_MAJOR_STRING = "7";
        /// <summary>
        /// The EGS threshold is 7.8.01. It applies to EGGV and EGGDV.
        /// </summary>
        private static string EGS_FIRMWARE_MINOR_STRING = "8";
        private static string EGS_FIRMWARE_REV_STRING = "01";

        //--------------------------------------
        // Full set of firmware version number for EGT panels
        //--------------------------------------

        private static string EGT_FIRMWARE_MAJOR_STRING = "7";
        /// <summary>
        /// The EGT threshold is also 7.8.01. It applies to EGG2V and EGG2DV.
        /// </summary>
        private static string EGT_FIRMWARE_MINOR_STRING = "8";
        private static string EGT_FIRMWARE_REV_STRING = "01";

        private PXLUnitStatus m_eVt;			// Private struct instance used as a buffer for raw response data.

        bool is_swapped = false;    // flag that says bit swapping has already occurred

        public PxlUnitNumbers UnitID
        {
            get
            {
                PxlUnitNumbers eUnit = PxlUnitNumbers.Undefined;
                // Only the upper bound can reject anything, so any value from 128 up gives
                // Undefined.
                if((m_eVt.UnitID >= 0)&&(m_eVt.UnitID <= (byte)(127)))
                eUnit = (PxlUnitNumbers)(m_eVt.UnitID);
                return eUnit;
            }
        }
        /// <summary>
        /// The constructor has already run Swap, so this value is in host byte order.
        /// </summary>
        public UInt32 TimeStamp
        {
            get { return m_eVt.TimeStamp; }
        }
        /// <summary>
        /// This starts as the construction time. Swap replaces it with the time decoded from the
        /// record's timestamp.
        /// </summary>
        private DateTime m_ControllerTime = System.DateTime.Now;

        public DateTime ControllerTime
        {
            get { return m_ControllerTime; }
        }

        /// <summary>Reads a controller status record as it came from the controller.</summary>
        public unsafe CtlrStatusResponse(byte[] packet)
        {
            // The buffer is pinned so that the byte-wise helpers can write to it through a
            // pointer.
            fixed (byte* p = m_eVt.fixedBuffer)
            {
                // Zeroing first means a short packet leaves the rest of the record at zero. For
                // example, a 40-byte packet leaves bytes 40 to 69 as 0.
                ClearBuffer(p, BUFF_SIZE);
                // Cutting the packet to BUFF_SIZE stops CopyBuffer from writing past the 70-byte
                // record when a longer packet arrives.
                byte[] record = new byte[Math.Min(packet.Length, (int)BUFF_SIZE)];
                Array.Copy(packet, record, record.Length);
                CopyBuffer(record, p);
            }
            // Swap runs once here and sets ControllerTime from the swapped timestamp. The firmware
            // strings that follow come from single fields and do not depend on this step.
            Swap();
            FirmwareVersionMajorString = m_eVt.FirmwareMajor.ToString();
            FirmwareVersionMinorString = m_eVt.FirmwareMinor.ToString();
            // D2 pads the revision to two digits, so 1 becomes "01", which matches the form of the
            // revision thresholds.
            FirmwareVersionRevString = m_eVt.FirmwareRev.ToString("D2");
        }

        /// <summary>
        /// The type bytes are tried in a fixed order: PXL500UnitType first, then
        /// SurfaceMountVersionUnitType, then PXL250UnitType. For example, the bytes 0xFF, 0x0B,
        /// 0x08 give OB250S. If the last byte is reached, it is returned even when it holds 0xFF.
        /// </summary>
        public PXL_CONTROLLERS ControllerType
        {
            get
            {
                if (m_eVt.PXL500UnitType == NO_TYPE)
                {
                    if (m_eVt.SurfaceMountVersionUnitType == NO_TYPE)
                        return (PXL_CONTROLLERS)m_eVt.PXL250UnitType;
                    else
                        return (PXL_CONTROLLERS)m_eVt.SurfaceMountVersionUnitType;
                }
                else
                    return (PXL_CONTROLLERS)m_eVt.PXL500UnitType;
            }
        }
        /// <summary>
        /// Legacy and 500-class types depend on the record length and a flag. EGP, EGS and EGT
        /// types depend on their firmware thresholds. EGG4 types are always EG, and every other
        /// value, including unlisted ones, gives NEXTGEN.
        /// </summary>
        public NewPanelType NewPanelStatus
        {
            get
            {
                PXL_CONTROLLERS pxl_type = ControllerType;
                switch (pxl_type)
                {
                    case PXL_CONTROLLERS.OB0:
                    case PXL_CONTROLLERS.OB1:
                    case PXL_CONTROLLERS.OB2:
                    case PXL_CONTROLLERS.OB3:
                    case PXL_CONTROLLERS.OB7:
                    case PXL_CONTROLLERS.OB9:
                    case PXL_CONTROLLERS.OB11:
                    case PXL_CONTROLLERS.OB100:
                    case PXL_CONTROLLERS.OB250:
                    case PXL_CONTROLLERS.OB2D:
                    case PXL_CONTROLLERS.OBIO:
                    case PXL_CONTROLLERS.OB250S:
                    case PXL_CONTROLLERS.OB2DS:
                    case PXL_CONTROLLERS.OBIOS:
                    case PXL_CONTROLLERS.PXL500:
                    case PXL_CONTROLLERS.PXL500IO:
                    case PXL_CONTROLLERS.PXL5002D:
                    case PXL_CONTROLLERS.PXL500SBG:
                    case PXL_CONTROLLERS.PXL510:
                    case PXL_CONTROLLERS.PXL5102D:
                    case PXL_CONTROLLERS.PXL510IO:
                    case PXL_CONTROLLERS.PXL510SBG:
                    case PXL_CONTROLLERS.LC500:
                    case PXL_CONTROLLERS.LC500IO:
                    case PXL_CONTROLLERS.LC5002D:
                    case PXL_CONTROLLERS.LC500SBG:
                    case PXL_CONTROLLERS.PXLG500:
                    case PXL_CONTROLLERS.PXLG500IO:
                    case PXL_CONTROLLERS.PXLG5002D:
                    case PXL_CONTROLLERS.PXLG500SBG:
                        {
                            // Adjust the domain based on record length.
                            if (RecordLength < BUFF_SIZE)
                            {
                                return NewPanelType.LEGACY;
                            }
                            else
                            {
                                // This flag is read only when the record claims the full 70 bytes.
                                // Any nonzero value means NEXTGEN.
                                if (m_eVt.PxlIsNewPanel != 0)
                                {
                                    return NewPanelType.NEXTGEN;
                                }
                                else
                                {
                                    return NewPanelType.LEGACY;
                                }                           
                            }
                        }

                    // Check the firmware version and set the status accordingly
                    case PXL_CONTROLLERS.EGPV:
                    case PXL_CONTROLLERS.EGPDV:
                        {
                            // Firmware at or above 9.2.01 gives EG. For example, "10" against "9"
                            // compares as numbers and gives EG, and 9.2.01 gives EG through the
                            // third test. 9.2.00 fails all three tests, because revision 0 is
                            // below 1, so it gives LEGACY.
                            bool bFWTestLegacy = false;
                            if (CompareVersionPart(FirmwareVersionMajorString, EGP_FIRMWARE_MAJOR_STRING) > 0)
                            {
                                bFWTestLegacy = false;
                            }
                            else if ((CompareVersionPart(FirmwareVersionMajorString, EGP_FIRMWARE_MAJOR_STRING) == 0)
                                && (CompareVersionPart(FirmwareVersionMinorString, EGP_FIRMWARE_MINOR_STRING) > 0))
                            {
                                bFWTestLegacy = false;
                            }
                            else if ((CompareVersionPart(FirmwareVersionMajorString, EGP_FIRMWARE_MAJOR_STRING) == 0)
                                && (CompareVersionPart(FirmwareVersionMinorString, EGP_FIRMWARE_MINOR_STRING) >= 0)
                                && (CompareVersionPart(FirmwareVersionRevString, EGP_FIRMWARE_REV_STRING) >= 0))
                            {
                                bFWTestLegacy = false;
                            }
                            else
                            {
                                bFWTestLegacy = true;
                            }

                            if (bFWTestLegacy)
                            {
                                return (NewPanelType.LEGACY);
                            }
                            else
                            {
                                return (NewPanelType.EG);
                            }
                        }

                    // Check the firmware version and set the status accordingly
                    case PXL_CONTROLLERS.EGGV:
                    case PXL_CONTROLLERS.EGGDV:
                        {
                            // This is the same three-step check against the EGS threshold 7.8.01.
                            // For example, 7.9.00 passes on its minor part, and 7.8.00 falls
                            // through to LEGACY.
                            bool bFWTestLegacy = false;
                            if (CompareVersionPart(FirmwareVersionMajorString, EGS_FIRMWARE_MAJOR_STRING) > 0)
                            {
                                bFWTestLegacy = false;
                            }
                            else if ((CompareVersionPart(FirmwareVersionMajorString, EGS_FIRMWARE_MAJOR_STRING) == 0)
                                && (CompareVersionPart(FirmwareVersionMinorString, EGS_FIRMWARE_MINOR_STRING) > 0))
                            {
                                bFWTestLegacy = false;
                            }
                            else if ((CompareVersionPart(FirmwareVersionMajorString, EGS_FIRMWARE_MAJOR_STRING) == 0)
                                && (CompareVersionPart(FirmwareVersionMinorString, EGS_FIRMWARE_MINOR_STRING) >= 0)
                                && (CompareVersionPart(FirmwareVersionRevString, EGS_FIRMWARE_REV_STRING) >= 0))
                            {
                                bFWTestLegacy = false;
                            }
                            else
                            {
                                bFWTestLegacy = true;
                            }

                            if (bFWTestLegacy)
                            {
                                return (NewPanelType.LEGACY);
                            }
                            else
                            {
                                return (NewPanelType.EG);
                            }
                        }

                    // Check the firmware version and set the status accordingly
                    case PXL_CONTROLLERS.EGG2V:
                    case PXL_CONTROLLERS.EGG2DV:
                        {
                            // This is the same check against the EGT threshold 7.8.01.
                            bool bFWTestLegacy = false;
                            if (CompareVersionPart(FirmwareVersionMajorString, EGT_FIRMWARE_MAJOR_STRING) > 0)
                            {
                                bFWTestLegacy = false;
                            }
                            else if ((CompareVersionPart(FirmwareVersionMajorString, EGT_FIRMWARE_MAJOR_STRING) == 0)
                                && (CompareVersionPart(FirmwareVersionMinorString, EGT_FIRMWARE_MINOR_STRING) > 0))
                            {
                                bFWTestLegacy = false;
                            }
                            else if ((CompareVersionPart(FirmwareVersionMajorString, EGT_FIRMWARE_MAJOR_STRING) == 0)
                                && (CompareVersionPart(FirmwareVersionMinorString, EGT_FIRMWARE_MINOR_STRING) >= 0)
                                && (CompareVersionPart(FirmwareVersionRevString, EGT_FIRMWARE_REV_STRING) >= 0))
                            {
                                bFWTestLegacy = false;
                            }
                            else
                            {
                                bFWTestLegacy = true;
                            }

                            if (bFWTestLegacy)
                            {
                                return (NewPanelType.LEGACY);
                            }
                            else
                            {
                                return (NewPanelType.EG);
                            }
                        }

                    // EGG4 types are EG no matter what firmware version they report.
                    case PXL_CONTROLLERS.EGG4V:
                    case PXL_CONTROLLERS.EGG4DV:
                        return NewPanelType.EG;

                    // This case catches the PXL380 and Kiwi types, OB_NONE, EGG2? excluded, and
                    // any type byte the enum does not name; all of them are reported as NEXTGEN.
                    default:
                        return NewPanelType.NEXTGEN;
                }
            }
        }
        /// <summary>
        /// These setters are public, so NewPanelStatus compares against whatever a caller last
        /// assigned, not only the values the constructor set.
        /// </summary>
        public string FirmwareVersionMajorString{ get; set; }
        public string FirmwareVersionMinorString{ get; set; }
        public string FirmwareVersionRevString { get; set; }
        public byte RecordLength
        {
            get { return m_eVt.RecordLength; }
        }

        /// <summary>
        /// When both strings parse as integers, they are compared as numbers, so "10" is greater
        /// than "9". Otherwise the method falls back to string.Compare, a culture-sensitive text
        /// comparison in which "10" is less than "9".
        /// </summary>
        private static int CompareVersionPart(string part, string threshold)
        {
            int p, t;
            if (int.TryParse(part, out p) && int.TryParse(threshold, out t))
                return p.CompareTo(t);
            return string.Compare(part, threshold);
        }

        /// <summary>
        /// The is_swapped guard makes a repeat call do nothing. Without it, a second call would
        /// reverse every field back to its original byte order.
        /// </summary>
        private void Swap()
        {
            // Check for already done
            if (!is_swapped)
            {
                m_eVt.EventCount                  = UInt16ByteSwapper.SwapBytes(m_eVt.EventCount);
		m_eVt.KeyCount                    = UInt16ByteSwapper.SwapBytes(m_eVt.KeyCount);
		m_eVt.PowerOnSelfTestFailCount    = UInt16ByteSwapper.SwapBytes(m_eVt.PowerOnSelfTestFailCount);
		m_eVt.WarmResetCount              = UInt16ByteSwapper.SwapBytes(m_eVt.WarmResetCount);
		m_eVt.ColdResetCount              = UInt16ByteSwapper.SwapBytes(m_eVt.ColdResetCount);
		m_eVt.TimeStamp                   = UInt32ByteSwapper.SwapBytes(m_eVt.TimeStamp);
                //
                // Get the controller clock time
                //  
                m_ControllerTime = PXLConversions.GetDateFromProx(m_eVt.TimeStamp);
                is_swapped = true;
            }
        }
    }
}
