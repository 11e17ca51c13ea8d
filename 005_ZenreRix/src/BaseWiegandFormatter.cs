using System.Linq;

namespace ZenreRix
{
    /// <summary>
    /// Holds one raw card value and the layout used to read it. Field positions are given as
    /// offsets from the MSB. A setter that fails records a status in m_Error and leaves m_Raw
    /// unchanged. A status stays set once recorded, because nothing shown resets m_Error to
    /// NoError.
    /// </summary>
    public class BaseWiegandFormatter
    {
        //! Raw value to interpret
        private ulong m_Raw;
        //! Error status of function or result. If there is an error, the problem is held here
        private WiegandErrorStatuses m_Error;
        //! Odd parity helper class
        private ParityHelper m_OddParity = new ParityHelper(true);
        //! Even parity helper class
        private ParityHelper m_EvenParity = new ParityHelper(false);

        //! Raw hex value to/from Wiegand formatter
        /*!
         *  \sa RawCardNumber, FacilityCode, CardNumber
         */
        public ulong RawValue
        {
            // Returns m_Raw with the parity bits written in. m_Raw itself is never changed here.
            // Windows count from the MSB: the even (leading) bit is its window's first bit, the
            // odd (trailing) bit its window's last.
            get
            {
                ulong tmp = m_Raw;
                if (OddParityBitsQuantity > 0)
                {
                    // For example, 26 bits with a start of 13 and 13 bits writes bit 0 (from the
                    // LSB). A negative position means the window lies past the end of the format.
                    int nBit = (TotalCardBits - OddParityBitsStart) - OddParityBitsQuantity;
                    if (nBit < 0)
                    {
                        m_Error = WiegandErrorStatuses.OddParityTooLong;
                    }
                    else
                    {
                        //Clear out old parity result
                        ulong tmpParityBit = ((ulong)OddParityResult << nBit);
                        // A zero result clears the bit and a one sets it, so whatever bit m_Raw
                        // held there is replaced.
                        if (OddParityResult == 0)
                        {
                            tmp = (~tmpParityBit) & m_Raw;
                        }
                        else
                        {
                            tmp = (tmpParityBit) | m_Raw;
                        }
                    }
                }

                if (EvenParityBitsQuantity > 0)
                {
                    int nBit = (TotalCardBits - EvenParityBitsStart) - 1;
                    if (nBit < 0)
                    {
                        m_Error = WiegandErrorStatuses.EvenParityTooLong;
                    }
                    else
                    {
                        ulong tmpParityBit = ((ulong)EvenParityResult << nBit);
                        if (EvenParityResult == 0)
                        {
                            tmp = (~tmpParityBit) & tmp;
                        }
                        else
                        {
                            tmp = (tmpParityBit) | tmp;
                        }
                    }

                }

                return tmp;
            }
            // A value above MaxRawNumber is rejected and the previous m_Raw is kept. This compares
            // against the current TotalCardBits, so the layout must be set first.
            set
            {
                //Check max value for type of format
                if (value > MaxRawNumber)
                {
                    m_Error = WiegandErrorStatuses.RawNumberTooLarge;
                    return;
                }
                else
                {
                    m_Raw = value;
                }
            }
        }

        //! This is the raw card number formatted for cards with FC that are inverse shifted with padding
        //! This value is truncated to FC+CardDigits only. Parity is not checked.
        public ulong RawCardNumber
        {
            // Packs the facility code directly above the card number with no gap or parity. For
            // example, FC 5 with 16 card digits and card 1 gives (5 << 16) | 1 = 327681.
            get
            {
                ulong tmp = FacilityCode;
                tmp = (tmp << CardDigits);
                tmp = tmp | CardNumber;
                return tmp;
            }
            set
            {
                if (value > MaxCardNumberRaw)
                {
                    m_Error = WiegandErrorStatuses.RawCardNumberTooLarge;
                    return;
                }
                else
                {
                    // Shifts the packed FC and card number so that its low bit lands where the
                    // card field starts. For H10301 this is 26 - 16 - 9 = 1. The whole of m_Raw is
                    // replaced, so any parity or other bits held before are dropped.
                    int nBits = (TotalCardBits - (CardDigits)) - CardOffset;
                    ulong tmp = value;
                    if (nBits >= 0)
                    {
                        tmp = tmp << nBits;
                        m_Raw = tmp;
                        return;
                    }
                    else if (nBits < 0)
                    {
                        m_Error = WiegandErrorStatuses.CardNumberTooLong;
                        return;
                    }

                    m_Raw = tmp;
                }
            }
        }
        //! The total number of bits in this format.
        /*! If this is 64, the full scope of a 64-bit number is in use. (1ULL<<64 = Overflow)
    */
        public virtual int TotalCardBits { get; set; }
        //! Is the order of the bit reversed? (Read back to front)
        public virtual bool OrderReversed { get; set; }
        //! Is the bit value within the data bit reversed? (Normal Least Significant Bit First -> Least Significant Bit Last)
        public virtual bool BitsReversed { get; set; }
        //! The number of parity bits for ODD parity in this format
        /*! This number is the number of bits following the first to perform odd parity with.
    */
        public int OddParityBitsQuantity { get { return m_OddParity.ParityBitsQuantity; } set { m_OddParity.ParityBitsQuantity = value; } }
        //! The starting bit index for the ODD parity
        /*! Bit index starts at 0 (MSB)
    */
        public int OddParityBitsStart { get { return m_OddParity.ParityBitsStart; } set { m_OddParity.ParityBitsStart = value; } }
        //! The result (0|1) of the odd parity for this card format.
        public int OddParityResult { get { return m_OddParity.GetNumberParity(m_Raw, TotalCardBits); } }

        //! The number of parity bits for EVEN parity in this format
        /*! This number is the number of bits following the first to perform EVEN parity with.
    */
        public int EvenParityBitsQuantity { get { return m_EvenParity.ParityBitsQuantity; } set { m_EvenParity.ParityBitsQuantity = value; } }
        //! The starting bit index for the EVEN parity
        /*! Bit index starts at 0 (MSB)
    */
        public int EvenParityBitsStart { get { return m_EvenParity.ParityBitsStart; } set { m_EvenParity.ParityBitsStart = value; } }
        //! The result (0|1) of the EVEN parity for this card format.
        public int EvenParityResult { get { return m_EvenParity.GetNumberParity(m_Raw, TotalCardBits); } }

        //! The number of Card Digits
        public virtual int CardDigits { get; set; }
        //! The number of bits offset from MSB for the start of the card bits in raw data
        public virtual int CardOffset { get; set; }
        //! The number of Facility Code digits
        public virtual int FacilityCodeDigits { get; set; }
        //! The number of bits offset from MSB for the start of the facility code bits in raw data
        /* There should be at least 1 bit between the FacilityCode and Card Number. Unless the FC is
         * on top of the card number, like in HID 37-bit and 33-bit */
        public virtual int FacilityCodeOffset { get; set; }

        //! Maximum Raw Number to hold
        public ulong MaxRawNumber { get { if (TotalCardBits == 64) return ulong.MaxValue; else return (((ulong)1UL << (TotalCardBits)) - 1); } }
        //! Max "Raw" Card Number to hold
        /* Raw includes FacilityCode without parity bits */
        public ulong MaxCardNumberRaw { get { int nDigits = (int)CardDigits + (int)FacilityCodeDigits; if (nDigits == 64) return ulong.MaxValue; else return (((ulong)1UL << (int)nDigits) - 1); } }
        //! Minimum raw number to hold
        public ulong MinCardNumberRaw { get { if (FacilityCodeDigits == 0) { return 1; } else return MaxCardNumber + 2; } }
        //! Max Card Number to hold
        public ulong MaxCardNumber { get { if (CardDigits == 64) return ulong.MaxValue; else return (((ulong)1UL << (int)CardDigits) - 1); } }
        //! Max Facility Codes to hold
        public ulong MaxFC { get { if (FacilityCodeDigits == 0) { return 0; } else return (((ulong)1UL << (int)FacilityCodeDigits) - 1); } }
        //! Run diagnostics and set error status when appropriate.
        public WiegandErrorStatuses ErrorStatus
        {
            // A status already stored is reported first. Reading CardNumber or FacilityCode below
            // can itself store a status, so a later read may return that stored value instead of
            // re-running the checks. Only the first failing check in this order is reported.
            get
            {
                if (m_Error != WiegandErrorStatuses.NoError)
                {
                    return m_Error;
                }

                // Any exception raised by the checks falls back to the stored status.
                try
                {
                    // An all-zero value counts as no error, so an empty formatter reports nothing.
                    if (RawValue == 0) { return WiegandErrorStatuses.NoError; }
                    else if(FacilityCodeDigits + CardDigits > TotalCardBits)
                    {
                        return WiegandErrorStatuses.TooManyBitsForFormat;
                    }
                    else if (FacilityCodeDigits + FacilityCodeOffset > CardOffset)
                    {
                        return WiegandErrorStatuses.FacilityCodeOverlapsCardNumber;
                    }
                    else if (CardNumber > MaxCardNumber)
                    {
                        return WiegandErrorStatuses.CardNumberTooLarge;
                    }
                    else if (CardNumber == 0)
                    {
                        return WiegandErrorStatuses.CardNumberZero;
                    }
                    else if (FacilityCode > MaxFC)
                    {
                        return WiegandErrorStatuses.FacilityCodeTooLarge;
                    }
                    else if (FacilityCode == 0 && FacilityCodeDigits != 0)
                    {
                        return WiegandErrorStatuses.FacilityCodeZero;
                    }
                    else if (RawValue > MaxRawNumber)
                    {
                        return WiegandErrorStatuses.RawNumberTooLarge;
                    }
                    else if (RawCardNumber > MaxCardNumberRaw)
                    {
                        return WiegandErrorStatuses.RawCardNumberTooLarge;
                    }
                    else if (RawValue < MinCardNumberRaw)
                    {
                        return WiegandErrorStatuses.RawNumberTooSmall;
                    }
                    else
                    {
                        return WiegandErrorStatuses.NoError;
                    }
                }
                catch
                {
                    return m_Error;
                }
            }
        }
        //! Facility code from raw data, or Set raw data FC bits from value given.
        public ulong FacilityCode
        {
            // The shift is TotalCardBits - FacilityCodeDigits - FacilityCodeOffset. For H10301
            // that is 26 - 8 - 1 = 17, so the facility code occupies bits 17..24. The result is
            // masked with MaxFC and so can never exceed it. A zero read back is recorded as
            // FacilityCodeZero only when the format has FC digits.
            get
            {
                if (FacilityCodeDigits == 0)
                    return 0;
                // This value is only returned when the shift below is negative; otherwise it is
                // replaced.
                ulong result = ((m_Raw >> CardDigits) & MaxFC);

                int nBits = ((TotalCardBits - FacilityCodeDigits) - FacilityCodeOffset);
                if (nBits >= 0)
                {
                    result = ((m_Raw >> nBits) & MaxFC);
                    if ((result > MaxFC) || (result <= 0))
                    {
                        //probably bad with facility code of 0 or someting greater than max value returned
                        if (result > MaxFC)
                        {
                            m_Error = WiegandErrorStatuses.FacilityCodeTooLarge;
                        }
                        else if (FacilityCodeDigits != 0)
                            m_Error = WiegandErrorStatuses.FacilityCodeZero;

                    }
                }
                else if (nBits < 0)
                {
                    m_Error = WiegandErrorStatuses.FacilityCodeTooLong;
                }

                return result;
            }
            // Only values from 1 to MaxFC are written. The old FC bits are cleared before the new
            // ones are OR-ed in, so no stale bits survive. A zero on a format with no FC digits is
            // ignored without recording anything.
            set
            {
                if ((value <= MaxFC) && (value > 0))
                {
                    int nToShift = ((TotalCardBits - FacilityCodeDigits) - FacilityCodeOffset);

                    ulong result = m_Raw;
                    if (nToShift < 0)
                    {
                        m_Error = WiegandErrorStatuses.FacilityCodeTooLong;
                        return;
                    }

                    // For H10301 this mask is 0xFF << 17, which covers exactly bits 17..24.
                    ulong tmpFCClasser = (MaxFC << nToShift);
                    result &= ~(tmpFCClasser);

                    result |= ((value & MaxFC) << nToShift);
                    m_Raw = result;
                }
                else if (value > MaxFC)
                {
                    m_Error = WiegandErrorStatuses.FacilityCodeTooLarge;
                    return;
                }
                else if(FacilityCodeDigits != 0)
                {
                    m_Error = WiegandErrorStatuses.FacilityCodeZero;
                }
            }
        }

        //! Condition raw card data as "Card Number" from raw data, or Set raw data Card Number from value given.
        public ulong CardNumber
        {
            // The shift is TotalCardBits - CardDigits - CardOffset, which is 26 - 16 - 9 = 1 for
            // H10301. A zero result records CardNumberZero, which also happens when the raw value
            // is empty.
            get
            {
                // This value is only returned when the shift below is negative.
                ulong result = m_Raw & MaxCardNumber;

                int nToShift = ((TotalCardBits - CardDigits) - CardOffset);
                if (nToShift >= 0)
                {
                    result = ((m_Raw >> nToShift) & MaxCardNumber);
                    if ((result > MaxCardNumber) || (result <= 0))
                    {
                        //probably bad with card number of 0 or someting greater than max value returned
                        if (result > MaxCardNumber)
                        {
                            m_Error = WiegandErrorStatuses.CardNumberTooLarge;
                        }
                        else
                            m_Error = WiegandErrorStatuses.CardNumberZero;

                    }
                }
                else if(nToShift < 0)
                {
                    m_Error = WiegandErrorStatuses.CardNumberTooLong;
                }

                return result;
            }
            set
            {
                // Accepts 1 to MaxCardNumber and clears the old card field before writing the new
                // one. Out-of-range values leave m_Raw unchanged and only record a status.
                if ((value <= MaxCardNumber) && (value > 0))
                {
                    int nToShift = ((TotalCardBits - CardDigits) - CardOffset);

                    if (nToShift < 0)
                    {
                        m_Error = WiegandErrorStatuses.CardNumberTooLong;
                        return;
                    }

                    ulong result = m_Raw;
                    result &= ~(MaxCardNumber << nToShift);
                    result |= ((value & MaxCardNumber) << nToShift);
                    m_Raw = result;
                }
                else if (value > MaxCardNumber)
                {
                    m_Error = WiegandErrorStatuses.CardNumberTooLarge;
                }
                else m_Error = WiegandErrorStatuses.CardNumberZero;
            }
        }

        /// <summary>
        /// Picks a format by testing uRaw against value ranges. The first matching range wins.
        /// The ranges overlap, so the order of these tests decides the result, and later branches
        /// are only reached by values outside all the earlier ranges.
        /// </summary>
        public GalribexCardFormats CheckRawValue(ulong uRaw)
        {
            GalribexCardFormats fmt = GalribexCardFormats.Unknown;
            if (uRaw > 65537 && uRaw < (16777215))
            {
                fmt = GalribexCardFormats.Standard26BitNoParity;
            }
            else if (uRaw > 2097153 && uRaw < (2147483647))
            {
                fmt = GalribexCardFormats.HID33Bit;
            }
            else if (uRaw > 65537 && uRaw < (4294967295))
            {
                fmt = GalribexCardFormats.HID34Bit;
            }
            else if (uRaw > 524289 && uRaw < (34359738367))
            {
                fmt = GalribexCardFormats.HID37BitWithFC;
            }
            else if (uRaw > 2 && uRaw < (34359738367))
            {
                fmt = GalribexCardFormats.HID37Bit;
            }
            else if (uRaw > 2097153 && uRaw < (8589934591))
            {
                fmt = GalribexCardFormats.HID35Bit;
            }
            else if (uRaw > 16777217 && uRaw < (17179869183))
            {
                fmt = GalribexCardFormats.HID36Bit;
            }
            else if (uRaw > 16777217 && uRaw < 274877906943)
            {
                fmt = GalribexCardFormats.HID33Bit;
            }
            else if (uRaw > 17179869185 && uRaw < (18014398509481983))
            {
                fmt = GalribexCardFormats.HID33Bit;
            }

            return fmt;
        }
    }
}
