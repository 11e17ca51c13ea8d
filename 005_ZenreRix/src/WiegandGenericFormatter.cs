/*
 * Builds Wiegand card layouts on top of BaseWiegandFormatter. The constructors set the layout
 * properties (total bits, card and facility-code widths, offsets counted from the MSB, and parity
 * windows), then either load a raw value or write a card number and facility code through the base
 * setters. GetValuesFromFormat maps a GalribexCardFormats value to one layout. It either derives
 * the offsets from the digit counts, placing the card field one bit above the LSB and the facility
 * code directly above it, or gives the offsets explicitly. The base accessors read these
 * properties on every get and set, so the layout has to be in place before a value is stored.
 * Out-of-range values are not thrown; they are recorded in the base error status.
 */
namespace ZenreRix
{
    /// <summary>
    /// Holds no fields of its own. Every property it sets lives in the base class, and the base
    /// getters derive card number, facility code and parity bits from the stored raw value each
    /// time they are read.
    /// </summary>
    public class WiegandGenericFormatter : BaseWiegandFormatter
    {
        /// <summary>
        /// Builds a 37-bit layout from digit counts alone, with parity quantities left at 0, so no
        /// parity bits are written. RawValue is stored before TotalCardBits is set. That works only
        /// because 0 never exceeds MaxRawNumber, which is 0 while TotalCardBits is still 0.
        /// </summary>
        public WiegandGenericFormatter(int nCDigits, int nFCDigits)
        {
            CardDigits = nCDigits;
            FacilityCodeDigits = nFCDigits;
            RawValue = 0;
            TotalCardBits = 37;
            // CardOffset counts from the MSB, so Total - (CardDigits + 1) leaves a right shift of
            // exactly 1 in the base CardNumber accessors, and the card sits just above the LSB.
            // With CardDigits 19 the offset is 37 - 20 = 17 and the shift is 37 - 19 - 17 = 1.
            CardOffset = TotalCardBits - (CardDigits + 1);
            // Puts the facility code directly above the card. With 19 card and 16 FC digits the
            // offset is 37 - 36 = 1, so the FC shift is 37 - 16 - 1 = 20, one past the card's top
            // bit (1 + 19).
            FacilityCodeOffset = TotalCardBits - (FacilityCodeDigits + CardDigits + 1);
        }

        /// <summary>
        /// TotalCardBits is set before RawValue because the RawValue setter checks uVal against
        /// MaxRawNumber, here 2^37 - 1. Set in the other order, the bound would be 0 and any
        /// nonzero uVal would be refused. A too-large uVal leaves the raw value at 0 and records
        /// RawNumberTooLarge.
        /// </summary>
        public WiegandGenericFormatter(ulong uVal, int nCDigits, int nFCDigits)
        {
            CardDigits = nCDigits;
            FacilityCodeDigits = nFCDigits;
            TotalCardBits = 37;
            RawValue = uVal;
            CardOffset = TotalCardBits - (CardDigits + 1);
            FacilityCodeOffset = TotalCardBits - (FacilityCodeDigits + CardDigits + 1);
        }

        /// <summary>
        /// Loads uVal after the layout, so it is bounded by the format's TotalCardBits. For a
        /// 26-bit format, anything above 67,108,863 is refused with RawNumberTooLarge. Unknown and
        /// Custom never set TotalCardBits, so MaxRawNumber is 0 and any nonzero uVal is refused.
        /// </summary>
        public WiegandGenericFormatter(ulong uVal, GalribexCardFormats fmt)
        {
            GetValuesFromFormat(fmt);
            RawValue = uVal;
        }

        /// <summary>
        /// Each setter clears its own field in the raw value and ORs in the new value, leaving
        /// other bits alone. Where the card and FC fields don't overlap, the order of the two
        /// writes doesn't change the result. A zero or over-wide value is not written and only sets
        /// the error status. For formats with FacilityCodeDigits 0, MaxFC is 0, so a uFCVal of 0 is
        /// the only value that records no error.
        /// </summary>
        public WiegandGenericFormatter(ulong uCardVal, ulong uFCVal, GalribexCardFormats fmt)
        {
            GetValuesFromFormat(fmt);
            // Custom sets no layout, so both widths are 0 and any write could only record an
            // error. Skipping the writes leaves the raw value at 0.
            if(GalribexCardFormats.Custom != fmt)
            {
                CardNumber = uCardVal;
                FacilityCode = uFCVal;
            }
        }

        /// <summary>
        /// Sets the layout only; the raw value stays 0 until RawValue, CardNumber or FacilityCode
        /// is set.
        /// </summary>
        public WiegandGenericFormatter(GalribexCardFormats fmt)
        {
            GetValuesFromFormat(fmt);
        }

        /// <summary>
        /// Runs only inside the constructors, on a fresh object, so any field a case leaves
        /// unassigned keeps its default of 0. For parity, a quantity of 0 makes RawValue write no
        /// parity bit. The base accessors turn each offset into a right shift of TotalCardBits -
        /// digits - offset, which is the figure traced in the cases below.
        /// </summary>
        private void GetValuesFromFormat(GalribexCardFormats fmt)
        {
            switch (fmt)
            {
                // Only the widths are zeroed and TotalCardBits stays 0. MaxRawNumber,
                // MaxCardNumber and MaxFC are therefore all 0, and every nonzero value is refused.
                case GalribexCardFormats.Unknown:
                    {
                        CardDigits = 0;
                        FacilityCodeDigits = 0;
                        break;
                    }
                // Standard26BitNoParity, HID35Bit and every format without its own case get this
                // 26-bit layout: 16 card bits at shift 1 and 8 FC bits at shift 17. Both parity
                // quantities are set to 0.
                case GalribexCardFormats.Standard26BitNoParity:
                case GalribexCardFormats.HID35Bit:
                default:
                    {
                        CardDigits = 16;
                        FacilityCodeDigits = 8;
                        TotalCardBits = 26;
                        // These offsets read TotalCardBits and CardDigits, so they must come after
                        // those assignments. 26 - 17 gives 9 and 26 - 25 gives 1, the same values
                        // the Wiegand26BitH10301 case states directly.
                        CardOffset = TotalCardBits - (CardDigits + 1);
                        FacilityCodeOffset = TotalCardBits - (FacilityCodeDigits + CardDigits + 1);
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // Offsets 11 and 1 put the FC at MSB bits 1..10 (shift 22) and the card at 11..31
                // (shift 1). RawValue writes the even bit at LSB position 32 and the odd bit at
                // LSB position (33 - 16) - 17 = 0.
                case GalribexCardFormats.HID33Bit:
                    {
                        CardDigits = 21;
                        FacilityCodeDigits = 10;
                        TotalCardBits = 33;
                        CardOffset = TotalCardBits - (CardDigits + 1);
                        FacilityCodeOffset = TotalCardBits - (FacilityCodeDigits + CardDigits + 1);
                        // Parity windows are counted from the MSB. Even parity covers bits 0..16
                        // and odd parity covers bits 16..32, so the two windows share bit 16.
                        EvenParityBitsQuantity = 17;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 17;
                        OddParityBitsStart = 16;
                        break;
                    }
                // No parity fields are assigned, so they keep their default of 0. Offsets 17 and 1
                // put the 16-bit FC at MSB bits 1..16 and the card at 17..32.
                case GalribexCardFormats.HID34Bit:
                    {
                        CardDigits = 16;
                        FacilityCodeDigits = 16;
                        TotalCardBits = 34;
                        CardOffset = TotalCardBits - (CardDigits + 1);
                        FacilityCodeOffset = TotalCardBits - (FacilityCodeDigits + CardDigits + 1);
                        break;
                    }
                // Offsets 36 - 25 = 11 and 36 - 35 = 1: the FC fills MSB bits 1..10 and the card
                // 11..34, and parity stays 0.
                case GalribexCardFormats.HID36Bit:
                    {
                        CardDigits = 24;
                        FacilityCodeDigits = 10;
                        TotalCardBits = 36;
                        CardOffset = TotalCardBits - (CardDigits + 1);
                        FacilityCodeOffset = TotalCardBits - (FacilityCodeDigits + CardDigits + 1);
                        break;
                    }
                // FacilityCodeDigits 0 makes the FacilityCode getter return 0 without reading any
                // bits. The parity windows are MSB bits 0..18 and 18..36, which share bit 18. The
                // even bit lands at LSB 36 and the odd bit at LSB (37 - 18) - 19 = 0.
                case GalribexCardFormats.HID37Bit:
                    {
                        CardDigits = 35;
                        FacilityCodeDigits = 0;
                        TotalCardBits = 37;
                        CardOffset = TotalCardBits - (CardDigits + 1);
                        FacilityCodeOffset = TotalCardBits - (FacilityCodeDigits + CardDigits + 1);
                        EvenParityBitsQuantity = 19;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 19;
                        OddParityBitsStart = 18;
                        break;
                    }
                // The formula gives offsets 17 and 1, the same placement and parity windows that
                // the explicit Wiegand37BitHIDH10304 case sets.
                case GalribexCardFormats.HID37BitWithFC:
                    {
                        CardDigits = 19;
                        FacilityCodeDigits = 16;
                        TotalCardBits = 37;
                        CardOffset = TotalCardBits - (CardDigits + 1);
                        FacilityCodeOffset = TotalCardBits - (FacilityCodeDigits + CardDigits + 1);
                        EvenParityBitsQuantity = 19;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 19;
                        OddParityBitsStart = 18;
                        break;
                    }
                // Offsets 40 - 29 = 11 and 40 - 39 = 1 put the FC at MSB bits 1..10 and the card
                // at 11..38, with parity left at 0.
                case GalribexCardFormats.Wiegand40Bit:
                    {
                        CardDigits = 28;
                        FacilityCodeDigits = 10;
                        TotalCardBits = 40;
                        CardOffset = TotalCardBits - (CardDigits + 1);
                        FacilityCodeOffset = TotalCardBits - (FacilityCodeDigits + CardDigits + 1);
                        break;
                    }
                // Offsets 56 - 39 = 17 and 56 - 55 = 1 put the FC at MSB bits 1..16 and the card
                // at 17..54. The 38 card bits give a MaxCardNumber of 2^38 - 1.
                case GalribexCardFormats.Wiegand56Bit:
                    {
                        CardDigits = 38;
                        FacilityCodeDigits = 16;
                        TotalCardBits = 56;
                        CardOffset = TotalCardBits - (CardDigits + 1);
                        FacilityCodeOffset = TotalCardBits - (FacilityCodeDigits + CardDigits + 1);
                        break;
                    }
                // Sets nothing, so all widths, offsets and TotalCardBits stay 0, and every bound
                // derived from them is 0 until the public properties are set directly.
                case GalribexCardFormats.Custom:
                    {
                        break;
                    }
                // Card shift is 1, giving card bits 1..16, and FC shift is 17, giving FC bits
                // 17..24. Parity windows, counted from the MSB, are bits 0..12 and 13..25. The
                // writer in RawValue places the parity bits at positions 25 and 0 from the LSB.
                case GalribexCardFormats.Wiegand26BitH10301:
                    {
                        TotalCardBits = 26;
                        CardDigits = 16;
                        CardOffset = 9;
                        FacilityCodeDigits = 8;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 13;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 13;
                        OddParityBitsStart = 13;
                        break;
                    }
                // The card shift is 31 - 24 - 5 = 2 and the FC shift is 31 - 4 - 1 = 26. The FC
                // takes MSB bits 1..4, the card 5..28, and the two lowest bits belong to neither.
                // FC digits plus FC offset is 5, which equals CardOffset, so the overlap check in
                // ErrorStatus passes.
                case GalribexCardFormats.Wiegand31BitHIDADT:
                    {
                        TotalCardBits = 31;
                        CardDigits = 24;
                        CardOffset = 5;
                        FacilityCodeDigits = 4;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // No facility code. The card shift is 32 - 24 - 1 = 7, so the card takes MSB bits
                // 1..24 and the seven lowest bits lie outside every field.
                case GalribexCardFormats.Wiegand32BitHIDCheckPoint:
                    {
                        TotalCardBits = 32;
                        CardDigits = 24;
                        CardOffset = 1;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // The card shift is 32 - 16 - 15 = 1 and the FC shift is 32 - 6 - 1 = 25, leaving
                // MSB bits 7..14 between the two fields. The parity windows 0..16 and 15..31 share
                // bits 15 and 16. The even bit goes to LSB 31 and the odd bit to LSB (32 - 15) -
                // 17 = 0.
                case GalribexCardFormats.Wiegand32BitKastleSystems:
                    {
                        TotalCardBits = 32;
                        CardDigits = 16;
                        CardOffset = 15;
                        FacilityCodeDigits = 6;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 17;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 17;
                        OddParityBitsStart = 15;
                        break;
                    }
                // The FC sits at MSB bits 1..7 (shift 25) and the card at 8..31 (shift 1), with
                // parity windows 0..16 and 16..32 as in HID33Bit.
                case GalribexCardFormats.Wiegand33BitHIDD10202:
                    {
                        TotalCardBits = 33;
                        CardDigits = 24;
                        CardOffset = 8;
                        FacilityCodeDigits = 7;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 17;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 17;
                        OddParityBitsStart = 16;
                        break;
                    }
                // Same field placement as the D10202 case, but with both parity quantities at 0,
                // so RawValue returns the stored bits unchanged.
                case GalribexCardFormats.Wiegand33BitDSXHIDFC17ASSAAbloyIPLockset:
                    {
                        TotalCardBits = 33;
                        CardDigits = 24;
                        CardOffset = 8;
                        FacilityCodeDigits = 7;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // The card shift is 33 - 27 - 4 = 2 and the FC shift is 33 - 2 - 2 = 29: the FC
                // takes MSB bits 2..3 and the card 4..30. The even window is 1..30 and the odd
                // window 2..31. The even bit goes to LSB 31 (MSB bit 1) and the odd bit to LSB (33
                // - 2) - 30 = 1 (MSB bit 31).
                case GalribexCardFormats.Wiegand33BitRS2HIDFC3:
                    {
                        TotalCardBits = 33;
                        CardDigits = 27;
                        CardOffset = 4;
                        FacilityCodeDigits = 2;
                        FacilityCodeOffset = 2;
                        EvenParityBitsQuantity = 30;
                        EvenParityBitsStart = 1;
                        OddParityBitsQuantity = 30;
                        OddParityBitsStart = 2;
                        break;
                    }
                // Same placement as the case above, with parity turned off.
                case GalribexCardFormats.Wiegand33BitRS2HIDFC3ASSAAbloyIPLockset:
                    {
                        TotalCardBits = 33;
                        CardDigits = 27;
                        CardOffset = 4;
                        FacilityCodeDigits = 2;
                        FacilityCodeOffset = 2;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // The FC shift is 34 - 8 - 9 = 17 and the card shift is 34 - 16 - 17 = 1: the FC
                // takes MSB bits 9..16 and the card 17..32, leaving bits 1..8 outside both fields.
                case GalribexCardFormats.Wiegand34BitHIDN1002:
                    {
                        TotalCardBits = 34;
                        CardDigits = 16;
                        CardOffset = 17;
                        FacilityCodeDigits = 8;
                        FacilityCodeOffset = 9;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // The FC sits at MSB bits 1..8 (shift 25) and the card at 9..32 (shift 1). The
                // parity windows 0..16 and 17..33 don't overlap. The even bit goes to LSB 33 and
                // the odd bit to LSB (34 - 17) - 17 = 0.
                case GalribexCardFormats.Wiegand34BitAWIDRS2:
                    {
                        TotalCardBits = 34;
                        CardDigits = 24;
                        CardOffset = 9;
                        FacilityCodeDigits = 8;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 17;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 17;
                        OddParityBitsStart = 17;
                        break;
                    }
                // The FC shift is 35 - 12 - 2 = 21 and the card shift is 35 - 20 - 14 = 1: the FC
                // takes MSB bits 2..13 and the card 14..33. MSB bits 0 and 1 and the LSB lie
                // outside both fields.
                case GalribexCardFormats.Wiegand35BitHIDCorporate1000:
                    {
                        TotalCardBits = 35;
                        CardDigits = 20;
                        CardOffset = 14;
                        FacilityCodeDigits = 12;
                        FacilityCodeOffset = 2;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // The card shift is 36 - 24 - 11 = 1 and the FC shift is 36 - 8 - 1 = 27. MSB bits
                // 9 and 10 sit between the FC (1..8) and the card (11..34).
                case GalribexCardFormats.Wiegand36BitHIDSimplex:
                    {
                        TotalCardBits = 36;
                        CardDigits = 24;
                        CardOffset = 11;
                        FacilityCodeDigits = 8;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // Same card placement and parity windows as HID37Bit: 35 card bits at shift 1, no
                // FC, and windows 0..18 and 18..36.
                case GalribexCardFormats.Wiegand37BitHIDH10302:
                    {
                        TotalCardBits = 37;
                        CardDigits = 35;
                        CardOffset = 1;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 19;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 19;
                        OddParityBitsStart = 18;
                        break;
                    }
                // Same card field as H10302 with parity off, so RawValue returns the stored bits
                // as they are.
                case GalribexCardFormats.Wiegand37BitHIDH10302ASSAAbloyIPLockset:
                    {
                        TotalCardBits = 37;
                        CardDigits = 35;
                        CardOffset = 1;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // The FC shift is 37 - 16 - 1 = 20 and the card shift is 37 - 19 - 17 = 1: the FC
                // fills MSB bits 1..16 and the card 17..35 with no gap.
                case GalribexCardFormats.Wiegand37BitHIDH10304:
                    {
                        TotalCardBits = 37;
                        CardDigits = 19;
                        CardOffset = 17;
                        FacilityCodeDigits = 16;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 19;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 19;
                        OddParityBitsStart = 18;
                        break;
                    }
                // Same values as the H10304 case above.
                case GalribexCardFormats.Wiegand37BitFarpointeH10304:
                    {
                        TotalCardBits = 37;
                        CardDigits = 19;
                        CardOffset = 17;
                        FacilityCodeDigits = 16;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 19;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 19;
                        OddParityBitsStart = 18;
                        break;
                    }
                // The FC shift is 37 - 4 - 3 = 30 and the card shift is 37 - 29 - 7 = 1: the FC
                // takes MSB bits 3..6 and the card 7..35. Bits 1 and 2 are in neither field but
                // still fall inside the even window 0..18.
                case GalribexCardFormats.Wiegand37BitHIDH10302PointGuardMDI:
                    {
                        TotalCardBits = 37;
                        CardDigits = 29;
                        CardOffset = 7;
                        FacilityCodeDigits = 4;
                        FacilityCodeOffset = 3;
                        EvenParityBitsQuantity = 19;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 19;
                        OddParityBitsStart = 18;
                        break;
                    }
                // H10304 placement with parity off.
                case GalribexCardFormats.Wiegand37BitRS2HIDH10304FC900ASSAAbloyIPLockset:
                    {
                        TotalCardBits = 37;
                        CardDigits = 19;
                        CardOffset = 17;
                        FacilityCodeDigits = 16;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // The FC shift is 40 - 10 - 1 = 29 and the card shift is 40 - 28 - 11 = 1. The
                // even window is MSB bits 0..19, while the odd window starts at 0 and spans all 40
                // bits. The odd bit lands at LSB (40 - 0) - 40 = 0 and the even bit at LSB 39.
                case GalribexCardFormats.Wiegand40BitXceedIDRS2:
                    {
                        TotalCardBits = 40;
                        CardDigits = 28;
                        CardOffset = 11;
                        FacilityCodeDigits = 10;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 20;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 40;
                        OddParityBitsStart = 0;
                        break;
                    }
                // 38 card bits at shift 40 - 38 - 1 = 1, with no FC and no parity.
                case GalribexCardFormats.Wiegand40BitCasi:
                    {
                        TotalCardBits = 40;
                        CardDigits = 38;
                        CardOffset = 1;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        OddParityBitsStart = 0;
                        break;
                    }
                // All widths are 0, so MaxCardNumber is (1 << 0) - 1 = 0. CardNumber reads 0 and
                // records CardNumberZero, and every nonzero card or FC write is refused. Of the
                // setters, only RawValue can store the 26 bits.
                case GalribexCardFormats.Wiegand26BitIndalaNoFCNoParity:
                    {
                        TotalCardBits = 26;
                        CardDigits = 0;
                        CardOffset = 0;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
                // 24 card bits at shift 26 - 24 - 1 = 1 and no FC. The parity windows are 0..12
                // and 13..25, as in H10301.
                case GalribexCardFormats.Wiegand26BitNoFC:
                    {
                        TotalCardBits = 26;
                        CardDigits = 24;
                        CardOffset = 1;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 13;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 13;
                        OddParityBitsStart = 13;
                        break;
                    }
                // The card shift is 32 - 31 - 1 = 0, so the card is the 31 lowest bits and only
                // the MSB lies outside it.
                case GalribexCardFormats.Wiegand32BitGalribexMSFormatNoFCNoParity:
                    {
                        TotalCardBits = 32;
                        CardDigits = 31;
                        CardOffset = 1;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
                // The FC shift is 32 - 5 - 4 = 23 and the card shift is 32 - 22 - 9 = 1: the FC
                // takes MSB bits 4..8 and the card 9..30, leaving bits 1..3 outside both.
                case GalribexCardFormats.Wiegand32BitGalribexMSFormatWithFC5_22_NoParity:
                    {
                        TotalCardBits = 32;
                        CardDigits = 22;
                        CardOffset = 9;
                        FacilityCodeDigits = 5;
                        FacilityCodeOffset = 4;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
                // The card spans the whole value: 40 digits at offset 0 give shift 0 and a
                // MaxCardNumber of 2^40 - 1, equal to MaxRawNumber.
                case GalribexCardFormats.Wiegand40BitAWIDNoFCNoParity:
                    {
                        TotalCardBits = 40;
                        CardDigits = 40;
                        CardOffset = 0;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
                // The FC starts at the MSB itself: shift 40 - 15 - 0 = 25 gives FC bits 0..14, and
                // the card takes 15..38 at shift 1. FC digits plus offset is 15, which equals
                // CardOffset, so the overlap check passes.
                case GalribexCardFormats.Wiegand40BitAWIDWithFC_15_24_NoParity:
                    {
                        TotalCardBits = 40;
                        CardDigits = 24;
                        CardOffset = 15;
                        FacilityCodeDigits = 15;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
                // 48 card digits at offset 0 make the card number the full 48-bit raw value.
                case GalribexCardFormats.Wiegand48BitFASCNNoFCNoParity:
                    {
                        TotalCardBits = 48;
                        CardDigits = 48;
                        CardOffset = 0;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
                // 56-bit form of the same whole-value card layout.
                case GalribexCardFormats.Wiegand56BitIndalaDesFireNoFCNoParity:
                    {
                        TotalCardBits = 56;
                        CardDigits = 56;
                        CardOffset = 0;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
                // The FC shift is 56 - 22 - 1 = 33 and the card shift is 56 - 32 - 23 = 1: the FC
                // takes MSB bits 1..22 and the card 23..54.
                case GalribexCardFormats.Wiegand56BitHIDWithFC_22_32_NoParity:
                    {
                        TotalCardBits = 56;
                        CardDigits = 32;
                        CardOffset = 23;
                        FacilityCodeDigits = 22;
                        FacilityCodeOffset = 1;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
                // The card shift is 56 - 32 - 8 = 16, so the 32 card bits are MSB bits 8..39, with
                // 8 bits above the field and 16 below it.
                case GalribexCardFormats.Wiegand56BitMIFARE_CSN_NoFCNoParity:
                    {
                        TotalCardBits = 56;
                        CardDigits = 32;
                        CardOffset = 8;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
                // A total of 64 and 64 card digits are the values the base class maps to
                // ulong.MaxValue. In C#, 1UL << 64 shifts by 0, so the usual formula would give a
                // mask of 0. Here the card is the whole raw value at shift 0.
                case GalribexCardFormats.Wiegand64BitGalribexNXTNoFCNoParity:
                    {
                        TotalCardBits = 64;
                        CardDigits = 64;
                        CardOffset = 0;
                        FacilityCodeDigits = 0;
                        FacilityCodeOffset = 0;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
                // The FC shift is 64 - 16 - 17 = 31 and the card shift is 64 - 30 - 33 = 1: the FC
                // takes MSB bits 17..32 and the card 33..62, and MSB bits 0..16 belong to neither
                // field.
                case GalribexCardFormats.Wiegand64BitWithFC_16_30_NoParity:
                    {
                        TotalCardBits = 64;
                        CardDigits = 30;
                        CardOffset = 33;
                        FacilityCodeDigits = 16;
                        FacilityCodeOffset = 17;
                        EvenParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        OddParityBitsQuantity = 0;
                        EvenParityBitsStart = 0;
                        break;
                    }
            }
        }
    }
}
