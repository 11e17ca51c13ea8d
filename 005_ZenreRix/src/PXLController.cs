/*
 * Answers capability questions about a controller model selected by a single PXL_CONTROLLERS
 * value. The value is set in the constructor or through ControllerType, and every other member
 * switches on it. Those members return reader, input and output counts, physical point counts,
 * family flags, the role of each numbered point and the reader each point belongs to. Nothing is
 * cached, so changing ControllerType changes every later answer at once, and no call order is
 * needed. The physical counts use fixed values for some models and otherwise combine Readers with
 * Inputs or Outputs, while the int overloads map a point number to its enum and delegate.
 */
namespace ZenreRix
{
    /// <summary>
    /// Holds one controller type and turns it into table-style lookups. Each property or method is
    /// a switch with an explicit default, so a PXL_CONTROLLERS value missing from a given switch
    /// gets that switch's fallback (0, false or Unassigned) rather than an exception.
    /// </summary>
    public class PXLController
    {
        /// <summary>
        /// Backing store for ControllerType and the only state in the class. It starts as OB_NONE,
        /// but the constructor overwrites it straight away.
        /// </summary>
        private PXL_CONTROLLERS m_ControllerType = PXL_CONTROLLERS.OB_NONE;

        /// <summary>
        /// Goes through the property setter, so any checks later added to the setter also apply to
        /// the constructor argument.
        /// </summary>
        public PXLController(PXL_CONTROLLERS cType)
        {
            ControllerType = cType;
        }

        /// <summary>
        /// The setter accepts any value without checks. Because all derived members read this on
        /// each call, an instance can be switched to another model and reused.
        /// </summary>
        public PXL_CONTROLLERS ControllerType
        {
            get => m_ControllerType;

            set => m_ControllerType = value;
        }

        /// <summary>
        /// Number of readers on the selected model: 1 or 2 for the listed types, and 0 for anything
        /// else. The 0 case covers OB_NONE and the ELEV and GATE variants. PhysicalInputs and
        /// PhysicalOutputs multiply this value in their default branches, so editing these groups
        /// also changes the physical counts of every model that lacks a fixed entry there.
        /// </summary>
        public int Readers
        {
            get
            {
                int c;

                // Every case assigns c, and the default does too, so c is definitely assigned
                // before the return without an initializer.
                switch (ControllerType)
                {
                    // Single-reader models. This group includes the OB, EG, LC500, PXLG500,
                    // PXL380/382IO and KIWI160/162IO variants listed here.
                    case PXL_CONTROLLERS.OB0:
                    case PXL_CONTROLLERS.OB1:
                    case PXL_CONTROLLERS.OB2:
                    case PXL_CONTROLLERS.OB3:
                    case PXL_CONTROLLERS.OB7:
                    case PXL_CONTROLLERS.OB100:
                    case PXL_CONTROLLERS.OB250:
                    case PXL_CONTROLLERS.OBIO:
                    case PXL_CONTROLLERS.OB250S:
                    case PXL_CONTROLLERS.OBIOS:
                    case PXL_CONTROLLERS.EGGV:
                    case PXL_CONTROLLERS.EGGDV:
                    case PXL_CONTROLLERS.EGPV:
                    case PXL_CONTROLLERS.EGPDV:
                    case PXL_CONTROLLERS.EGG2V:
                    case PXL_CONTROLLERS.EGG2DV:
                    case PXL_CONTROLLERS.EGG4V:
                    case PXL_CONTROLLERS.EGG4DV:
                    case PXL_CONTROLLERS.LC500:
                    case PXL_CONTROLLERS.LC500IO:
                    case PXL_CONTROLLERS.PXLG500:
                    case PXL_CONTROLLERS.PXLG500IO:
                    case PXL_CONTROLLERS.PXL380:
                    case PXL_CONTROLLERS.PXL382IO:
                    case PXL_CONTROLLERS.KIWI160:
                    case PXL_CONTROLLERS.KIWI162IO:
                        c = 1;
                        break;

                    // Two-reader models. Every type for which IsTwoDoorCtlr is true is in this
                    // group. The reverse does not hold: OB9, OB11, PXL500 and PXL510, for example,
                    // have 2 readers but are not two-door.
                    case PXL_CONTROLLERS.OB9:
                    case PXL_CONTROLLERS.OB11:
                    case PXL_CONTROLLERS.OB2D:
                    case PXL_CONTROLLERS.OB2DS:
                    case PXL_CONTROLLERS.PXL500:
                    case PXL_CONTROLLERS.PXL5002D:
                    case PXL_CONTROLLERS.PXL500IO:
                    case PXL_CONTROLLERS.PXL500SBG:
                    case PXL_CONTROLLERS.PXL510:
                    case PXL_CONTROLLERS.PXL5102D:
                    case PXL_CONTROLLERS.PXL510IO:
                    case PXL_CONTROLLERS.PXL510SBG:
                    case PXL_CONTROLLERS.LC5002D:
                    case PXL_CONTROLLERS.LC500SBG:
                    case PXL_CONTROLLERS.PXLG5002D:
                    case PXL_CONTROLLERS.PXLG500SBG:
                    case PXL_CONTROLLERS.PXL382D:
                    case PXL_CONTROLLERS.PXL382DX:
                    case PXL_CONTROLLERS.KIWI162D:
                    case PXL_CONTROLLERS.KIWI162DX:
                        c = 2;
                        break;

                    // Catches OB_NONE and any value not listed above, for example ELEV, ELEV2,
                    // ELEVIO, ELEV8 and the GATE family. All of them report zero readers.
                    default:
                        c = 0;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// Count of general-purpose inputs per model, ranging from 0 to 8. It feeds the default
        /// branch of PhysicalInputs, so for models without a fixed physical count, changing a value
        /// here also shifts their physical input total.
        /// </summary>
        public int Inputs
        {
            get
            {
                // The initial 0 is always overwritten, because every branch, including the
                // default, assigns c.
                int c = 0;

                switch (ControllerType)
                {
                    // Models with no general-purpose inputs. OB_NONE is listed explicitly here,
                    // although the default branch would give the same 0.
                    case PXL_CONTROLLERS.OB0:
                    case PXL_CONTROLLERS.OB1:
                    case PXL_CONTROLLERS.OB2:
                    case PXL_CONTROLLERS.OB100:
                    case PXL_CONTROLLERS.OB250:
                    case PXL_CONTROLLERS.OB250S:
                    case PXL_CONTROLLERS.PXL500:
                    case PXL_CONTROLLERS.PXL510:
                    case PXL_CONTROLLERS.LC500:
                    case PXL_CONTROLLERS.LC500SBG:
                    case PXL_CONTROLLERS.PXLG500SBG:
                    case PXL_CONTROLLERS.OB_NONE:
                        c = 0;
                        break;

                    // Four inputs: OB3, OB7 and every EG variant.
                    case PXL_CONTROLLERS.OB3:
                    case PXL_CONTROLLERS.OB7:
                    case PXL_CONTROLLERS.EGGV:
                    case PXL_CONTROLLERS.EGGDV:
                    case PXL_CONTROLLERS.EGPV:
                    case PXL_CONTROLLERS.EGPDV:
                    case PXL_CONTROLLERS.EGG2V:
                    case PXL_CONTROLLERS.EGG2DV:
                    case PXL_CONTROLLERS.EGG4V:
                    case PXL_CONTROLLERS.EGG4DV:
                        c = 4;
                        break;

                    // OB9 and OB11 have two inputs, the same two models that have one output in
                    // Outputs.
                    case PXL_CONTROLLERS.OB9:
                    case PXL_CONTROLLERS.OB11:
                        c = 2;
                        break;

                    // Six inputs for the two-door models of the OB, PXL500/510, LC500 and PXLG500
                    // families.
                    case PXL_CONTROLLERS.OB2D:
                    case PXL_CONTROLLERS.OB2DS:
                    case PXL_CONTROLLERS.PXL5002D:
                    case PXL_CONTROLLERS.PXL5102D:
                    case PXL_CONTROLLERS.LC5002D:
                    case PXL_CONTROLLERS.PXLG5002D:
                        c = 6;
                        break;

                    // Eight inputs for the IO variants of the OB, PXL500/510, LC500 and PXLG500
                    // lines.
                    case PXL_CONTROLLERS.OBIO:
                    case PXL_CONTROLLERS.OBIOS:
                    case PXL_CONTROLLERS.PXL500IO:
                    case PXL_CONTROLLERS.PXL510IO:
                    case PXL_CONTROLLERS.LC500IO:
                    case PXL_CONTROLLERS.PXLG500IO:
                        c = 8;
                        break;

                    // The PXL500SBG and PXL510SBG models have one input. LC500SBG and PXLG500SBG
                    // are instead listed in the zero group above.
                    case PXL_CONTROLLERS.PXL500SBG:
                    case PXL_CONTROLLERS.PXL510SBG:
                        c = 1;
                        break;

                    // Explicit 0 for PXL380 and KIWI160. PhysicalInputs gives these models a fixed
                    // value of 4, so this count does not reach the physical total.
                    case PXL_CONTROLLERS.PXL380:
                    case PXL_CONTROLLERS.KIWI160:
                        c = 0;
                        break;

                    // Three inputs for PXL382D and KIWI162D. Their physical count is also fixed,
                    // at 6.
                    case PXL_CONTROLLERS.PXL382D:
                    case PXL_CONTROLLERS.KIWI162D:
                        c = 3;
                        break;

                    // Eight inputs for PXL382IO and KIWI162IO. This matches the DX variants below,
                    // but they are kept in separate cases.
                    case PXL_CONTROLLERS.PXL382IO:
                    case PXL_CONTROLLERS.KIWI162IO:
                        c = 8;
                        break;

                    case PXL_CONTROLLERS.PXL382DX:
                    case PXL_CONTROLLERS.KIWI162DX:
                        c = 8;
                        break;

                    // Any unlisted value, including PXLG500 and the ELEV and GATE types, reports
                    // zero inputs.
                    default:
                        c = 0;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// Count of general-purpose outputs per model, ranging from 0 to 4. Like Inputs, it feeds a
        /// default formula, here the one in PhysicalOutputs.
        /// </summary>
        public int Outputs
        {
            get
            {
                // The initializer is always replaced, because every case assigns c.
                int c = 0;

                switch (ControllerType)
                {
                    // No outputs. This group includes LC500 and PXLG500SBG, while LC500SBG sits in
                    // the two-output group below.
                    case PXL_CONTROLLERS.OB0:
                    case PXL_CONTROLLERS.OB1:
                    case PXL_CONTROLLERS.OB2:
                    case PXL_CONTROLLERS.OB100:
                    case PXL_CONTROLLERS.OB250:
                    case PXL_CONTROLLERS.OB250S:
                    case PXL_CONTROLLERS.PXL500:
                    case PXL_CONTROLLERS.PXL510:
                    case PXL_CONTROLLERS.LC500:
                    case PXL_CONTROLLERS.PXLG500SBG:
                    case PXL_CONTROLLERS.OB_NONE:
                        c = 0;
                        break;

                    // OB3 and OB7 report two outputs. GetOutputType nevertheless returns
                    // Unassigned for every point on them.
                    case PXL_CONTROLLERS.OB3:
                    case PXL_CONTROLLERS.OB7:
                        c = 2;
                        break;

                    // One output each for OB9 and OB11.
                    case PXL_CONTROLLERS.OB9:
                    case PXL_CONTROLLERS.OB11:
                        c = 1;
                        break;

                    // Two outputs for the two-door models and LC500SBG.
                    case PXL_CONTROLLERS.OB2D:
                    case PXL_CONTROLLERS.OB2DS:
                    case PXL_CONTROLLERS.PXL5002D:
                    case PXL_CONTROLLERS.PXL5102D:
                    case PXL_CONTROLLERS.LC5002D:
                    case PXL_CONTROLLERS.LC500SBG:
                    case PXL_CONTROLLERS.PXLG5002D:
                        c = 2;
                        break;

                    // Four outputs for the IO variants and all EG variants. GetOutputType maps
                    // points 3 and 4 to ControlPoint on the EG models.
                    case PXL_CONTROLLERS.OBIO:
                    case PXL_CONTROLLERS.OBIOS:
                    case PXL_CONTROLLERS.PXL500IO:
                    case PXL_CONTROLLERS.PXL510IO:
                    case PXL_CONTROLLERS.EGGV:
                    case PXL_CONTROLLERS.EGGDV:
                    case PXL_CONTROLLERS.EGPV:
                    case PXL_CONTROLLERS.EGPDV:
                    case PXL_CONTROLLERS.EGG2V:
                    case PXL_CONTROLLERS.EGG2DV:
                    case PXL_CONTROLLERS.EGG4V:
                    case PXL_CONTROLLERS.EGG4DV:
                    case PXL_CONTROLLERS.LC500IO:
                    case PXL_CONTROLLERS.PXLG500IO:
                        c = 4;
                        break;

                    // The PXL500SBG and PXL510SBG models have zero outputs. PhysicalOutputs still
                    // gives them 0 + 2×2 = 4 through its default formula.
                    case PXL_CONTROLLERS.PXL500SBG:
                    case PXL_CONTROLLERS.PXL510SBG:
                        c = 0;
                        break;

                    // One output for PXL380 and KIWI160. PhysicalOutputs uses its own fixed value
                    // for these models.
                    case PXL_CONTROLLERS.PXL380:
                    case PXL_CONTROLLERS.KIWI160:
                        c = 1;
                        break;

                    case PXL_CONTROLLERS.PXL382D:
                    case PXL_CONTROLLERS.KIWI162D:
                        c = 2;
                        break;

                    // PXL382IO and KIWI162IO get 2 here, the same as the D variants in the case
                    // just above.
                    case PXL_CONTROLLERS.PXL382IO:
                    case PXL_CONTROLLERS.KIWI162IO:
                        c = 2;
                        break;

                    // The DX variants of PXL382 and KIWI162 have four outputs.
                    case PXL_CONTROLLERS.PXL382DX:
                    case PXL_CONTROLLERS.KIWI162DX:
                        c = 4;
                        break;

                    // Unlisted types such as PXLG500, OB_NONE, ELEV and GATE report zero outputs.
                    default:
                        c = 0;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// Total number of physical input terminals. Models listed here return a fixed number, and
        /// all others use Inputs plus three per reader plus one. For example, OB2D gives 6 + 2×3 +
        /// 1 = 13, OB0 gives 0 + 1×3 + 1 = 4, and EGGV gives 4 + 3 + 1 = 8.
        /// </summary>
        public int PhysicalInputs
        {
            get
            {
                int c;

                // Physical inputs for each OS/controller type
                switch (ControllerType)
                {
                    // The fixed entries override the formula. Without this case PXL380 would
                    // compute 0 + 1×3 + 1 = 4 anyway, but PXL382D would compute 3 + 6 + 1 = 10
                    // instead of 6.
                    case PXL_CONTROLLERS.PXL380:
                    case PXL_CONTROLLERS.KIWI160:
                        c = 4;
                        break;

                    case PXL_CONTROLLERS.PXL382D:
                    case PXL_CONTROLLERS.KIWI162D:
                        c = 6;
                        break;

                    // PXL382IO and KIWI162IO are fixed at 12. The formula would give 8 + 3 + 1 =
                    // 12 as well.
                    case PXL_CONTROLLERS.PXL382IO:
                    case PXL_CONTROLLERS.KIWI162IO:
                        c = 12;
                        break;

                    // The DX variants are fixed at 12. The formula would give 8 + 2×3 + 1 = 15.
                    case PXL_CONTROLLERS.PXL382DX:
                    case PXL_CONTROLLERS.KIWI162DX:
                        c = 12;
                        break;

                    // LC500 is fixed at 0 physical inputs, unlike the 4 the formula would give (0
                    // + 3 + 1).
                    case PXL_CONTROLLERS.LC500:
                        c = 0;
                        break;

                    // LC5002D is fixed at 8. The formula would yield 6 + 6 + 1 = 13. GetInputType
                    // still defines roles for points 1 to 12 on this model.
                    case PXL_CONTROLLERS.LC5002D:
                        c = 8;
                        break;

                    // LC500IO is fixed at 8, against 8 + 3 + 1 = 12 from the formula.
                    case PXL_CONTROLLERS.LC500IO:
                        c = 8;
                        break;

                    // LC500SBG is fixed at 0, even though Readers reports 2 for it.
                    case PXL_CONTROLLERS.LC500SBG:
                        c = 0;
                        break;

                    default:
                        // Formula branch, which depends on Readers and Inputs. For types matched
                        // by no switch, such as ELEV or GATE, Inputs and Readers are both 0, so
                        // the result is 1. PXL500SBG gives 1 + 6 + 1 = 8, and OBIO gives 8 + 3 + 1
                        // = 12.
                        c = Inputs + (Readers * 3) + 1;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// Total number of physical output terminals: a fixed value for the listed models,
        /// otherwise Outputs plus two per reader. For example, OB2D gives 2 + 2×2 = 6, OB0 gives 0
        /// + 2 = 2, and an ELEV or GATE type gives 0 + 0 = 0.
        /// </summary>
        public int PhysicalOutputs
        {
            get
            {
                // Physical outputs for each OS/controller type
                int c;

                switch (ControllerType)
                {
                    // PXL380 and KIWI160 are fixed at 1. The formula would give 1 + 2 = 3.
                    case PXL_CONTROLLERS.PXL380:
                    case PXL_CONTROLLERS.KIWI160:
                        c = 1;
                        break;

                    // PXL382D and KIWI162D are fixed at 2, against 2 + 4 = 6 from the formula.
                    case PXL_CONTROLLERS.PXL382D:
                    case PXL_CONTROLLERS.KIWI162D:
                        c = 2;
                        break;

                    // PXL382IO and KIWI162IO are fixed at 6. The formula would give 2 + 2 = 4.
                    case PXL_CONTROLLERS.PXL382IO:
                    case PXL_CONTROLLERS.KIWI162IO:
                        c = 6;
                        break;

                    // The DX variants are fixed at 6, and GetOutputType maps points 1 to 6 on
                    // them.
                    case PXL_CONTROLLERS.PXL382DX:
                    case PXL_CONTROLLERS.KIWI162DX:
                        c = 6;
                        break;

                    // LC500 is fixed at 1, although Outputs reports 0. The formula would give 0 +
                    // 2 = 2.
                    case PXL_CONTROLLERS.LC500:
                        c = 1;
                        break;

                    // LC5002D is fixed at 6, the same total the formula would give (2 + 2×2).
                    case PXL_CONTROLLERS.LC5002D:
                        c = 6;
                        break;

                    // LC500IO is fixed at 5. The formula would give 4 + 2 = 6, while GetOutputType
                    // still defines roles for points 1 to 6.
                    case PXL_CONTROLLERS.LC500IO:
                        c = 5;
                        break;

                    // LC500SBG is fixed at 2. GetOutputType maps both of those points to Strike.
                    case PXL_CONTROLLERS.LC500SBG:
                        c = 2;
                        break;

                    default:
                        // Formula branch. For example, OBIO gives 4 + 2 = 6, EGGV gives 4 + 2 = 6,
                        // and PXL510SBG gives 0 + 2×2 = 4.
                        c = Outputs + (Readers * 2);
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// Returns true regardless of ControllerType. Code that needs to know how many readers
        /// exist must use Readers instead.
        /// </summary>
        public bool HasReader => true;

        /// <summary>
        /// True only for EGPV and EGPDV. Both are also covered by IsEntryGuard.
        /// </summary>
        public bool IsPlatinum
        {
            get
            {
                bool c;

                switch (ControllerType)
                {
                    case PXL_CONTROLLERS.EGPV:
                    case PXL_CONTROLLERS.EGPDV:
                        c = true;
                        break;

                    default:
                        c = false;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// True for five EG variants: EGGDV, EGPDV, EGG2DV, EGG4V and EGG4DV. EGG4V is included
        /// even though its name lacks the D that the other four share.
        /// </summary>
        public bool IsDataVoice
        {
            get
            {
                bool c;

                switch (ControllerType)
                {
                    case PXL_CONTROLLERS.EGGDV:
                    case PXL_CONTROLLERS.EGPDV:
                    case PXL_CONTROLLERS.EGG2DV:
                    case PXL_CONTROLLERS.EGG4V:
                    case PXL_CONTROLLERS.EGG4DV:
                        c = true;
                        break;

                    default:
                        c = false;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// True for all eight EG variants. Every type that makes IsPlatinum or IsDataVoice true is
        /// in this set, so those two flags only ever narrow down an entry-guard model.
        /// </summary>
        public bool IsEntryGuard
        {
            get
            {
                // The false initializer is redundant, because the default branch also assigns
                // false.
                bool c = false;

                switch (ControllerType)
                {
                    case PXL_CONTROLLERS.EGGV:
                    case PXL_CONTROLLERS.EGGDV:
                    case PXL_CONTROLLERS.EGPV:
                    case PXL_CONTROLLERS.EGPDV:
                    case PXL_CONTROLLERS.EGG2V:
                    case PXL_CONTROLLERS.EGG2DV:
                    case PXL_CONTROLLERS.EGG4V:
                    case PXL_CONTROLLERS.EGG4DV:
                        c = true;
                        break;

                    default:
                        c = false;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// True for the eleven listed models, each of which also has Readers == 2. This flag is
        /// therefore a narrower test than checking Readers alone.
        /// </summary>
        public bool IsTwoDoorCtlr
        {
            get
            {
                bool c;

                switch (ControllerType)
                {
                    case PXL_CONTROLLERS.OB2D:
                    case PXL_CONTROLLERS.OB2DS:
                    case PXL_CONTROLLERS.PXL5002D:
                    case PXL_CONTROLLERS.PXL5102D:
                    case PXL_CONTROLLERS.LC5002D:
                    case PXL_CONTROLLERS.LC500SBG:
                    case PXL_CONTROLLERS.PXLG5002D:
                    case PXL_CONTROLLERS.PXL382D:
                    case PXL_CONTROLLERS.PXL382DX:
                    case PXL_CONTROLLERS.KIWI162D:
                    case PXL_CONTROLLERS.KIWI162DX:
                        c = true;
                        break;

                    default:
                        c = false;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// True only for the PXL510, PXL5102D and PXL510IO types. PXL510SBG is not included here,
        /// although IsPXL5xx counts it.
        /// </summary>
        public bool IsPXL510
        {
            get
            {
                bool c;

                switch (ControllerType)
                {
                    case PXL_CONTROLLERS.PXL510:
                    case PXL_CONTROLLERS.PXL5102D:
                    case PXL_CONTROLLERS.PXL510IO:
                        c = true;
                        break;

                    default:
                        c = false;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// True for the sixteen listed members of the PXL500, PXL510, LC500 and PXLG500 lines,
        /// including their 2D, IO and SBG variants. Every type for which IsPXL510 or IsSBG is true
        /// is in this set.
        /// </summary>
        public bool IsPXL5xx
        {
            get
            {
                bool c;

                switch (ControllerType)
                {
                    case PXL_CONTROLLERS.PXL500:
                    case PXL_CONTROLLERS.PXL5002D:
                    case PXL_CONTROLLERS.PXL500IO:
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
                        c = true;
                        break;

                    default:
                        c = false;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// True for the four ELEV types. None of them appears in any other switch, so they have
        /// Readers, Inputs and Outputs all 0, PhysicalInputs 1 and PhysicalOutputs 0.
        /// </summary>
        public bool IsElev
        {
            get
            {
                bool c;

                switch (ControllerType)
                {
                    case PXL_CONTROLLERS.ELEV:
                    case PXL_CONTROLLERS.ELEV2:
                    case PXL_CONTROLLERS.ELEVIO:
                    case PXL_CONTROLLERS.ELEV8:
                        c = true;
                        break;

                    default:
                        c = false;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// True for the four GATE types. Like the ELEV types, they fall to every other switch's
        /// default branch.
        /// </summary>
        public bool IsGate
        {
            get
            {
                bool c;

                switch (ControllerType)
                {
                    case PXL_CONTROLLERS.GATE:
                    case PXL_CONTROLLERS.GATEDV:
                    case PXL_CONTROLLERS.GATEIO:
                    case PXL_CONTROLLERS.GATEIODV:
                        c = true;
                        break;

                    default:
                        c = false;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// True for the four SBG variants, all of which are also PXL5xx models. Readers gives these
        /// models 2, but GetInputType and GetOutputType return Unassigned for PXL500SBG and
        /// PXL510SBG at every point.
        /// </summary>
        public bool IsSBG
        {
            get
            {
                bool c;

                switch (ControllerType)
                {
                    case PXL_CONTROLLERS.PXL500SBG:
                    case PXL_CONTROLLERS.PXL510SBG:
                    case PXL_CONTROLLERS.LC500SBG:
                    case PXL_CONTROLLERS.PXLG500SBG:
                        c = true;
                        break;

                    default:
                        c = false;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// True for eleven models: the 2D and IO variants of PXL500/510 and LC500, plus LC500SBG
        /// and the PXL382/KIWI162 DX and IO variants. PXLG5002D and PXLG500IO are not included.
        /// </summary>
        public bool IsAllowGlobalLock
        {
            get
            {
                bool c;

                switch (ControllerType)
                {
                    case PXL_CONTROLLERS.PXL5002D:
                    case PXL_CONTROLLERS.PXL500IO:
                    case PXL_CONTROLLERS.PXL5102D:
                    case PXL_CONTROLLERS.PXL510IO:
                    case PXL_CONTROLLERS.LC500IO:
                    case PXL_CONTROLLERS.LC5002D:
                    case PXL_CONTROLLERS.LC500SBG:
                    case PXL_CONTROLLERS.PXL382DX:
                    case PXL_CONTROLLERS.PXL382IO:
                    case PXL_CONTROLLERS.KIWI162DX:
                    case PXL_CONTROLLERS.KIWI162IO:
                        c = true;
                        break;

                    default:
                        c = false;
                        break;
                }

                return c;
            }
        }

        /// <summary>
        /// Returns the role of one physical input point on the current model. It first groups
        /// models by layout, then switches on the point. Points outside a group's table, and models
        /// in no group, get Unassigned. Point 3 maps to NeverUsed in every group that defines it.
        /// </summary>
        public InputPointTypes GetInputType(PXLPhysicalInputs enInput)
        {
            // The initializer is a fallback only, because every path below assigns c before the
            // return.
            InputPointTypes c = InputPointTypes.Unassigned;

            switch (ControllerType)
            {
                // Single-door layout: 1 Contact, 2 REX1, 3 NeverUsed, 4 GlobalOrAuxREX. Points 5
                // and up are Unassigned.
                case PXL_CONTROLLERS.OB0:
                case PXL_CONTROLLERS.OB1:
                case PXL_CONTROLLERS.OB2:
                case PXL_CONTROLLERS.OB100:
                case PXL_CONTROLLERS.OB250:
                case PXL_CONTROLLERS.OB250S:
                case PXL_CONTROLLERS.PXL500:
                case PXL_CONTROLLERS.PXL510:
                case PXL_CONTROLLERS.PXL380:
                case PXL_CONTROLLERS.KIWI160:
                case PXL_CONTROLLERS.OB_NONE:
                    switch (enInput)
                    {
                        case PXLPhysicalInputs.PhysicalInput1:
                            c = InputPointTypes.Contact;
                            break;

                        case PXLPhysicalInputs.PhysicalInput2:
                            c = InputPointTypes.REX1;
                            break;

                        case PXLPhysicalInputs.PhysicalInput3:
                            c = InputPointTypes.NeverUsed;
                            break;

                        case PXLPhysicalInputs.PhysicalInput4:
                            c = InputPointTypes.GlobalOrAuxREX;
                            break;

                        default:
                            c = InputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // The EG group uses the same four-point table as the single-door group above, kept
                // as a separate case.
                case PXL_CONTROLLERS.EGGV:
                case PXL_CONTROLLERS.EGGDV:
                case PXL_CONTROLLERS.EGPV:
                case PXL_CONTROLLERS.EGPDV:
                case PXL_CONTROLLERS.EGG2V:
                case PXL_CONTROLLERS.EGG2DV:
                case PXL_CONTROLLERS.EGG4V:
                case PXL_CONTROLLERS.EGG4DV:
                    switch (enInput)
                    {
                        case PXLPhysicalInputs.PhysicalInput1:
                            c = InputPointTypes.Contact;
                            break;

                        case PXLPhysicalInputs.PhysicalInput2:
                            c = InputPointTypes.REX1;
                            break;

                        case PXLPhysicalInputs.PhysicalInput3:
                            c = InputPointTypes.NeverUsed;
                            break;

                        case PXLPhysicalInputs.PhysicalInput4:
                            c = InputPointTypes.GlobalOrAuxREX;
                            break;

                        default:
                            c = InputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // LC5002D has its own layout. Points 1, 2 and 4 are MonitorPoint, the second
                // door's Contact and REX1 sit at 5 and 6, and 7 to 12 are MonitorPoint.
                case PXL_CONTROLLERS.LC5002D:
                    switch (enInput)
                    {
                        case PXLPhysicalInputs.PhysicalInput1:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput2:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput3:
                            c = InputPointTypes.NeverUsed;
                            break;

                        case PXLPhysicalInputs.PhysicalInput4:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput5:
                            c = InputPointTypes.Contact;
                            break;

                        case PXLPhysicalInputs.PhysicalInput6:
                            c = InputPointTypes.REX1;
                            break;

                        case PXLPhysicalInputs.PhysicalInput7:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput8:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput9:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput10:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput11:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput12:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        default:
                            c = InputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // Two-reader layout. Points 1 to 4 follow the single-door table, 5 and 6 repeat
                // Contact and REX1 for the second reader, 7 is REX2, and 8 to 12 are MonitorPoint.
                // The points 5, 6 and 7 match the Reader2 mapping in GetInputsDoor.
                case PXL_CONTROLLERS.OB3:
                case PXL_CONTROLLERS.OB7:
                case PXL_CONTROLLERS.OB9:
                case PXL_CONTROLLERS.OB11:
                case PXL_CONTROLLERS.OB2D:
                case PXL_CONTROLLERS.OB2DS:
                case PXL_CONTROLLERS.PXL5002D:
                case PXL_CONTROLLERS.PXL5102D:
                case PXL_CONTROLLERS.LC500:
                case PXL_CONTROLLERS.LC500SBG:
                case PXL_CONTROLLERS.PXLG5002D:
                case PXL_CONTROLLERS.PXLG500SBG:
                case PXL_CONTROLLERS.PXL382D:
                case PXL_CONTROLLERS.PXL382DX:
                case PXL_CONTROLLERS.KIWI162D:
                case PXL_CONTROLLERS.KIWI162DX:
                    switch (enInput)
                    {
                        case PXLPhysicalInputs.PhysicalInput1:
                            c = InputPointTypes.Contact;
                            break;

                        case PXLPhysicalInputs.PhysicalInput2:
                            c = InputPointTypes.REX1;
                            break;

                        case PXLPhysicalInputs.PhysicalInput3:
                            c = InputPointTypes.NeverUsed;
                            break;

                        case PXLPhysicalInputs.PhysicalInput4:
                            c = InputPointTypes.GlobalOrAuxREX;
                            break;

                        case PXLPhysicalInputs.PhysicalInput5:
                            c = InputPointTypes.Contact;
                            break;

                        case PXLPhysicalInputs.PhysicalInput6:
                            c = InputPointTypes.REX1;
                            break;

                        case PXLPhysicalInputs.PhysicalInput7:
                            c = InputPointTypes.REX2;
                            break;

                        case PXLPhysicalInputs.PhysicalInput8:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput9:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput10:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput11:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput12:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        default:
                            c = InputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // IO layout: 1 Contact, 2 REX1, 3 NeverUsed, 4 REX2, and 5 to 12 MonitorPoint.
                // Point 4 here is REX2, where the single-door group has GlobalOrAuxREX.
                case PXL_CONTROLLERS.OBIO:
                case PXL_CONTROLLERS.OBIOS:
                case PXL_CONTROLLERS.PXL500IO:
                case PXL_CONTROLLERS.PXL510IO:
                case PXL_CONTROLLERS.PXLG500IO:
                case PXL_CONTROLLERS.PXL382IO:
                case PXL_CONTROLLERS.KIWI162IO:
                    switch (enInput)
                    {
                        case PXLPhysicalInputs.PhysicalInput1:
                            c = InputPointTypes.Contact;
                            break;

                        case PXLPhysicalInputs.PhysicalInput2:
                            c = InputPointTypes.REX1;
                            break;

                        case PXLPhysicalInputs.PhysicalInput3:
                            c = InputPointTypes.NeverUsed;
                            break;

                        case PXLPhysicalInputs.PhysicalInput4:
                            c = InputPointTypes.REX2;
                            break;

                        case PXLPhysicalInputs.PhysicalInput5:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput6:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput7:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput8:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput9:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput10:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput11:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput12:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        default:
                            c = InputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // LC500IO has no Contact or REX points in this table. Every point from 1 to 12 is
                // MonitorPoint except 3, which is NeverUsed.
                case PXL_CONTROLLERS.LC500IO:
                    switch (enInput)
                    {
                        case PXLPhysicalInputs.PhysicalInput1:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput2:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput3:
                            c = InputPointTypes.NeverUsed;
                            break;

                        case PXLPhysicalInputs.PhysicalInput4:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput5:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput6:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput7:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput8:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput9:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput10:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput11:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        case PXLPhysicalInputs.PhysicalInput12:
                            c = InputPointTypes.MonitorPoint;
                            break;

                        default:
                            c = InputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // The PXL500SBG and PXL510SBG models return Unassigned for every point, whatever
                // is passed in.
                case PXL_CONTROLLERS.PXL500SBG:
                case PXL_CONTROLLERS.PXL510SBG:
                    c = InputPointTypes.Unassigned;
                    break;

                // Reached by PXLG500, LC500SBG's siblings not listed above, the ELEV and GATE
                // types, and any other unlisted value.
                default:
                    c = InputPointTypes.Unassigned;
                    break;
            }

            return c;
        }

        /// <summary>
        /// Overload taking a one-based point number. It converts the number to PXLPhysicalInputs
        /// and delegates to the enum overload, so both overloads always agree for points 1 to 12.
        /// </summary>
        public InputPointTypes GetInputType(int byPoint)
        {
            PXLPhysicalInputs enPhysicalInput;

            switch (byPoint)
            {
                case 1:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput1;
                    break;

                case 2:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput2;
                    break;

                case 3:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput3;
                    break;

                case 4:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput4;
                    break;

                case 5:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput5;
                    break;

                case 6:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput6;
                    break;

                case 7:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput7;
                    break;

                case 8:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput8;
                    break;

                case 9:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput9;
                    break;

                case 10:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput10;
                    break;

                case 11:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput11;
                    break;

                case 12:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput12;
                    break;

                // Any number outside 1 to 12, including 0 or negative values, is treated as point
                // 1. So GetInputType(0) returns Contact on the single-door models, not Unassigned.
                default:
                    enPhysicalInput = PXLPhysicalInputs.PhysicalInput1;
                    break;
            }

            return GetInputType(enPhysicalInput);
        }

        /// <summary>
        /// Returns the role of one physical output point on the current model, grouped by layout
        /// just like GetInputType. Points outside a group's table, and models in no group, get
        /// Unassigned.
        /// </summary>
        public OutputPointTypes GetOutputType(PXLPhysicalOutputs enOutput)
        {
            // Every branch below assigns c, so this value is never returned directly.
            OutputPointTypes c = OutputPointTypes.Unassigned;

            switch (ControllerType)
            {
                // Single-door layout: output 1 Strike, output 2 AlarmRelay. This group includes
                // LC500 and PXLG500SBG, but not the other SBG types.
                case PXL_CONTROLLERS.OB0:
                case PXL_CONTROLLERS.OB1:
                case PXL_CONTROLLERS.OB2:
                case PXL_CONTROLLERS.OB100:
                case PXL_CONTROLLERS.OB250:
                case PXL_CONTROLLERS.OB250S:
                case PXL_CONTROLLERS.PXL500:
                case PXL_CONTROLLERS.PXL510:
                case PXL_CONTROLLERS.LC500:
                case PXL_CONTROLLERS.PXLG500SBG:
                case PXL_CONTROLLERS.PXL380:
                case PXL_CONTROLLERS.KIWI160:
                case PXL_CONTROLLERS.OB_NONE:
                    switch (enOutput)
                    {
                        case PXLPhysicalOutputs.PhysicalOutput1:
                            c = OutputPointTypes.Strike;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput2:
                            c = OutputPointTypes.AlarmRelay;
                            break;

                        default:
                            c = OutputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // The EG models add points 3 and 4 as ControlPoint, which matches their Outputs
                // count of 4.
                case PXL_CONTROLLERS.EGGV:
                case PXL_CONTROLLERS.EGGDV:
                case PXL_CONTROLLERS.EGPV:
                case PXL_CONTROLLERS.EGPDV:
                case PXL_CONTROLLERS.EGG2V:
                case PXL_CONTROLLERS.EGG2DV:
                case PXL_CONTROLLERS.EGG4V:
                case PXL_CONTROLLERS.EGG4DV:
                    switch (enOutput)
                    {
                        case PXLPhysicalOutputs.PhysicalOutput1:
                            c = OutputPointTypes.Strike;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput2:
                            c = OutputPointTypes.AlarmRelay;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput3:
                        case PXLPhysicalOutputs.PhysicalOutput4:
                            c = OutputPointTypes.ControlPoint;
                            break;

                        default:
                            c = OutputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // LC500SBG, PXL382D and KIWI162D map both outputs 1 and 2 to Strike, with no
                // AlarmRelay.
                case PXL_CONTROLLERS.LC500SBG:
                case PXL_CONTROLLERS.PXL382D:
                case PXL_CONTROLLERS.KIWI162D:
                    switch (enOutput)
                    {
                        case PXLPhysicalOutputs.PhysicalOutput1:
                            c = OutputPointTypes.Strike;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput2:
                            c = OutputPointTypes.Strike;
                            break;

                        default:
                            c = OutputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // OB3 and OB7 return Unassigned for every output, even though Outputs reports 2
                // for them.
                case PXL_CONTROLLERS.OB3:
                case PXL_CONTROLLERS.OB7:
                    c = OutputPointTypes.Unassigned;
                    break;

                // OB9 and OB11 likewise return Unassigned for every output.
                case PXL_CONTROLLERS.OB9:
                case PXL_CONTROLLERS.OB11:
                    c = OutputPointTypes.Unassigned;
                    break;

                // Two-door layout: Strike and AlarmRelay at 1 and 2 for the first reader, and
                // again at 3 and 4 for the second, then ControlPoint at 5 and 6.
                case PXL_CONTROLLERS.OB2D:
                case PXL_CONTROLLERS.OB2DS:
                case PXL_CONTROLLERS.PXL5002D:
                case PXL_CONTROLLERS.PXL5102D:
                case PXL_CONTROLLERS.PXLG5002D:
                case PXL_CONTROLLERS.PXL382DX:
                case PXL_CONTROLLERS.KIWI162DX:
                    switch (enOutput)
                    {
                        case PXLPhysicalOutputs.PhysicalOutput1:
                            c = OutputPointTypes.Strike;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput2:
                            c = OutputPointTypes.AlarmRelay;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput3:
                            c = OutputPointTypes.Strike;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput4:
                            c = OutputPointTypes.AlarmRelay;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput5:
                            c = OutputPointTypes.ControlPoint;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput6:
                            c = OutputPointTypes.ControlPoint;
                            break;

                        default:
                            c = OutputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // LC5002D follows the two-door layout except at output 2.
                case PXL_CONTROLLERS.LC5002D:
                    switch (enOutput)
                    {
                        case PXLPhysicalOutputs.PhysicalOutput1:
                            c = OutputPointTypes.Strike;
                            break;

                        // Output 2 is Unassigned on LC5002D, so the first reader has a Strike but
                        // no AlarmRelay in this table.
                        case PXLPhysicalOutputs.PhysicalOutput2:
                            c = OutputPointTypes.Unassigned;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput3:
                            c = OutputPointTypes.Strike;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput4:
                            c = OutputPointTypes.AlarmRelay;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput5:
                            c = OutputPointTypes.ControlPoint;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput6:
                            c = OutputPointTypes.ControlPoint;
                            break;

                        default:
                            c = OutputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // IO layout: Strike at 1, AlarmRelay at 2, and ControlPoint at 3 to 6.
                case PXL_CONTROLLERS.OBIO:
                case PXL_CONTROLLERS.OBIOS:
                case PXL_CONTROLLERS.PXL500IO:
                case PXL_CONTROLLERS.PXL510IO:
                case PXL_CONTROLLERS.PXLG500IO:
                case PXL_CONTROLLERS.PXL382IO:
                case PXL_CONTROLLERS.KIWI162IO:
                    switch (enOutput)
                    {
                        case PXLPhysicalOutputs.PhysicalOutput1:
                            c = OutputPointTypes.Strike;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput2:
                            c = OutputPointTypes.AlarmRelay;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput3:
                        case PXLPhysicalOutputs.PhysicalOutput4:
                        case PXLPhysicalOutputs.PhysicalOutput5:
                        case PXLPhysicalOutputs.PhysicalOutput6:
                            c = OutputPointTypes.ControlPoint;
                            break;

                        default:
                            c = OutputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // LC500IO differs from the IO group at output 2.
                case PXL_CONTROLLERS.LC500IO:
                    switch (enOutput)
                    {
                        case PXLPhysicalOutputs.PhysicalOutput1:
                            c = OutputPointTypes.Strike;
                            break;

                        // Output 2 is a ControlPoint here, so LC500IO reports no AlarmRelay at any
                        // point.
                        case PXLPhysicalOutputs.PhysicalOutput2:
                            c = OutputPointTypes.ControlPoint;
                            break;

                        case PXLPhysicalOutputs.PhysicalOutput3:
                        case PXLPhysicalOutputs.PhysicalOutput4:
                        case PXLPhysicalOutputs.PhysicalOutput5:
                        case PXLPhysicalOutputs.PhysicalOutput6:
                            c = OutputPointTypes.ControlPoint;
                            break;

                        default:
                            c = OutputPointTypes.Unassigned;
                            break;
                    }

                    break;

                // The PXL500SBG and PXL510SBG models return Unassigned for every output, which
                // matches their Outputs count of 0.
                case PXL_CONTROLLERS.PXL500SBG:
                case PXL_CONTROLLERS.PXL510SBG:
                    c = OutputPointTypes.Unassigned;
                    break;

                default:
                    c = OutputPointTypes.Unassigned;
                    break;
            }

            return c;
        }

        /// <summary>
        /// Overload taking a one-based output number. It converts the number to PXLPhysicalOutputs
        /// and delegates to the enum overload.
        /// </summary>
        public OutputPointTypes GetOutputType(int byPoint)
        {
            PXLPhysicalOutputs enPhysicalOutput;

            switch (byPoint)
            {
                case 1:
                    enPhysicalOutput = PXLPhysicalOutputs.PhysicalOutput1;
                    break;

                case 2:
                    enPhysicalOutput = PXLPhysicalOutputs.PhysicalOutput2;
                    break;

                case 3:
                    enPhysicalOutput = PXLPhysicalOutputs.PhysicalOutput3;
                    break;

                case 4:
                    enPhysicalOutput = PXLPhysicalOutputs.PhysicalOutput4;
                    break;

                case 5:
                    enPhysicalOutput = PXLPhysicalOutputs.PhysicalOutput5;
                    break;

                case 6:
                    enPhysicalOutput = PXLPhysicalOutputs.PhysicalOutput6;
                    break;

                // Any number outside 1 to 6 is treated as output 1. So GetOutputType(7) on a
                // single-door model returns Strike, not Unassigned.
                default:
                    enPhysicalOutput = PXLPhysicalOutputs.PhysicalOutput1;
                    break;
            }

            // Delegating here keeps the per-model tables in one place, the enum overload.
            return GetOutputType(enPhysicalOutput);
        }

        /// <summary>
        /// Returns the reader that a numbered input belongs to on the current model. It uses raw
        /// byte numbers, not PXLPhysicalInputs, and any number not listed for a group returns
        /// Unassigned.
        /// </summary>
        public PXLReaderNumber GetInputsDoor(byte byInput)
        {
            // Every branch below assigns c, so the initializer is never the returned value.
            PXLReaderNumber c = PXLReaderNumber.Unassigned;

            switch (ControllerType)
            {
                // Inputs 1, 2 and 4 belong to Reader1. Input 3, which GetInputType marks
                // NeverUsed, and every higher number stay Unassigned.
                case PXL_CONTROLLERS.OB0:
                case PXL_CONTROLLERS.OB1:
                case PXL_CONTROLLERS.OB2:
                case PXL_CONTROLLERS.OB100:
                case PXL_CONTROLLERS.OB250:
                case PXL_CONTROLLERS.OB250S:
                case PXL_CONTROLLERS.PXL500:
                case PXL_CONTROLLERS.PXL510:
                case PXL_CONTROLLERS.PXL380:
                case PXL_CONTROLLERS.KIWI160:
                case PXL_CONTROLLERS.OB_NONE:
                    switch (byInput)
                    {
                        case 1:
                        case 2:
                        case 4:
                            c = PXLReaderNumber.Reader1;
                            break;

                        default:
                            c = PXLReaderNumber.Unassigned;
                            break;
                    }

                    break;

                // The EG models share the single-door mapping.
                case PXL_CONTROLLERS.EGGV:
                case PXL_CONTROLLERS.EGGDV:
                case PXL_CONTROLLERS.EGPV:
                case PXL_CONTROLLERS.EGPDV:
                case PXL_CONTROLLERS.EGG2V:
                case PXL_CONTROLLERS.EGG2DV:
                case PXL_CONTROLLERS.EGG4V:
                case PXL_CONTROLLERS.EGG4DV:
                    switch (byInput)
                    {
                        case 1:
                        case 2:
                        case 4:
                            c = PXLReaderNumber.Reader1;
                            break;

                        default:
                            c = PXLReaderNumber.Unassigned;
                            break;
                    }

                    break;

                // Two-reader group: 1, 2 and 4 go to Reader1, and 5, 6 and 7 go to Reader2. This
                // group contains OB3 and OB7, which have one reader in Readers, and LC5002D, whose
                // inputs 5 and 6 are the second door's Contact and REX1 in GetInputType.
                case PXL_CONTROLLERS.OB3:
                case PXL_CONTROLLERS.OB7:
                case PXL_CONTROLLERS.OB9:
                case PXL_CONTROLLERS.OB11:
                case PXL_CONTROLLERS.OB2D:
                case PXL_CONTROLLERS.OB2DS:
                case PXL_CONTROLLERS.PXL5002D:
                case PXL_CONTROLLERS.PXL5102D:
                case PXL_CONTROLLERS.LC500:
                case PXL_CONTROLLERS.LC5002D:
                case PXL_CONTROLLERS.LC500SBG:
                case PXL_CONTROLLERS.PXLG5002D:
                case PXL_CONTROLLERS.PXLG500SBG:
                case PXL_CONTROLLERS.PXL382D:
                case PXL_CONTROLLERS.PXL382DX:
                case PXL_CONTROLLERS.KIWI162D:
                case PXL_CONTROLLERS.KIWI162DX:
                    switch (byInput)
                    {
                        case 1:
                        case 2:
                        case 4:
                            c = PXLReaderNumber.Reader1;
                            break;

                        // Inputs 5 to 7 are the second reader's points in the two-reader input
                        // layout. Monitor points from 8 up are not tied to a reader.
                        case 5:
                        case 6:
                        case 7:
                            c = PXLReaderNumber.Reader2;
                            break;

                        default:
                            c = PXLReaderNumber.Unassigned;
                            break;
                    }

                    break;

                // IO models tie only inputs 1, 2 and 4 to Reader1. The MonitorPoint inputs 5 to 12
                // return Unassigned.
                case PXL_CONTROLLERS.OBIO:
                case PXL_CONTROLLERS.OBIOS:
                case PXL_CONTROLLERS.PXL500IO:
                case PXL_CONTROLLERS.PXL510IO:
                case PXL_CONTROLLERS.LC500IO:
                case PXL_CONTROLLERS.PXLG500IO:
                    switch (byInput)
                    {
                        case 1:
                        case 2:
                        case 4:
                            c = PXLReaderNumber.Reader1;
                            break;

                        default:
                            c = PXLReaderNumber.Unassigned;
                            break;
                    }

                    break;

                // The PXL500SBG and PXL510SBG models have no input tied to a reader.
                case PXL_CONTROLLERS.PXL500SBG:
                case PXL_CONTROLLERS.PXL510SBG:
                    c = PXLReaderNumber.Unassigned;
                    break;

                // PXL382IO, KIWI162IO, PXLG500, and the ELEV and GATE types reach this default and
                // return Unassigned for every input.
                default:
                    c = PXLReaderNumber.Unassigned;
                    break;
            }


            return c;
        }

        /// <summary>
        /// Returns the reader that a numbered output belongs to. Like GetInputsDoor, it takes a raw
        /// byte and returns Unassigned for any number a group does not list.
        /// </summary>
        public PXLReaderNumber GetOutputsDoor(byte byPoint)
        {
            PXLReaderNumber c = PXLReaderNumber.Unassigned;

            switch (ControllerType)
            {
                // Outputs 1 and 2 belong to Reader1 for these single-reader-layout models. This
                // group also includes LC500SBG, whose outputs are both Strike in GetOutputType.
                case PXL_CONTROLLERS.OB0:
                case PXL_CONTROLLERS.OB1:
                case PXL_CONTROLLERS.OB2:
                case PXL_CONTROLLERS.OB100:
                case PXL_CONTROLLERS.OB250:
                case PXL_CONTROLLERS.OB250S:
                case PXL_CONTROLLERS.PXL500:
                case PXL_CONTROLLERS.PXL510:
                case PXL_CONTROLLERS.EGGV:
                case PXL_CONTROLLERS.EGGDV:
                case PXL_CONTROLLERS.EGPV:
                case PXL_CONTROLLERS.EGPDV:
                case PXL_CONTROLLERS.EGG2V:
                case PXL_CONTROLLERS.EGG2DV:
                case PXL_CONTROLLERS.EGG4V:
                case PXL_CONTROLLERS.EGG4DV:
                case PXL_CONTROLLERS.LC500:
                case PXL_CONTROLLERS.LC500SBG:
                case PXL_CONTROLLERS.PXLG500SBG:
                case PXL_CONTROLLERS.OB_NONE:
                    switch (byPoint)
                    {
                        case 1:
                        case 2:
                            c = PXLReaderNumber.Reader1;
                            break;

                        default:
                            c = PXLReaderNumber.Unassigned;
                            break;
                    }

                    break;

                // OB3 and OB7 tie no output to a reader, which matches their all-Unassigned output
                // table.
                case PXL_CONTROLLERS.OB3:
                case PXL_CONTROLLERS.OB7:
                    c = PXLReaderNumber.Unassigned;
                    break;

                case PXL_CONTROLLERS.OB9:
                case PXL_CONTROLLERS.OB11:
                    c = PXLReaderNumber.Unassigned;
                    break;

                // Two-door mapping: outputs 1 and 2 go to Reader1 and outputs 3 and 4 to Reader2.
                // The ControlPoint outputs 5 and 6 are not tied to a reader.
                case PXL_CONTROLLERS.OB2D:
                case PXL_CONTROLLERS.OB2DS:
                case PXL_CONTROLLERS.PXL5002D:
                case PXL_CONTROLLERS.PXL5102D:
                case PXL_CONTROLLERS.PXLG5002D:
                    switch (byPoint)
                    {
                        case 1:
                        case 2:
                            c = PXLReaderNumber.Reader1;
                            break;

                        case 3:
                        case 4:
                            c = PXLReaderNumber.Reader2;
                            break;

                        default:
                            c = PXLReaderNumber.Unassigned;
                            break;
                    }

                    break;

                // IO models tie only outputs 1 and 2 to Reader1. The ControlPoint outputs 3 to 6
                // return Unassigned.
                case PXL_CONTROLLERS.OBIO:
                case PXL_CONTROLLERS.OBIOS:
                case PXL_CONTROLLERS.PXL500IO:
                case PXL_CONTROLLERS.PXL510IO:
                case PXL_CONTROLLERS.PXLG500IO:
                    switch (byPoint)
                    {
                        case 1:
                        case 2:
                            c = PXLReaderNumber.Reader1;
                            break;

                        default:
                            c = PXLReaderNumber.Unassigned;
                            break;
                    }

                    break;

                // For LC500IO and LC5002D, outputs 1 and 2 go to Reader1, but only output 3 goes
                // to Reader2.
                case PXL_CONTROLLERS.LC500IO:
                case PXL_CONTROLLERS.LC5002D:
                    switch (byPoint)
                    {
                        case 1:
                        case 2:
                            c = PXLReaderNumber.Reader1;
                            break;

                        // Output 4, which is AlarmRelay on LC5002D in GetOutputType, is not tied
                        // to Reader2 here and returns Unassigned.
                        case 3:
                            c = PXLReaderNumber.Reader2;
                            break;

                        default:
                            c = PXLReaderNumber.Unassigned;
                            break;
                    }

                    break;

                case PXL_CONTROLLERS.PXL500SBG:
                case PXL_CONTROLLERS.PXL510SBG:
                    c = PXLReaderNumber.Unassigned;
                    break;

                // PXL380, KIWI160, the PXL382 and KIWI162 variants, PXLG500, and the ELEV and GATE
                // types reach this default, so all of their outputs return Unassigned.
                default:
                    c = PXLReaderNumber.Unassigned;
                    break;
            }

            return c;
        }
    }
}
