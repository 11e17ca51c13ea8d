/*
 * Holds one check-list entry: a uint bit value plus the caption shown for it, and tests whether
 * the entry is a single bit contained in another entry's combined value.
 */
using System.Windows.Forms;
using System.Drawing.Design;
using Infragistics.Win;

namespace ZenreRix
{
    public class FlagCheckedListBoxItem
    {
        public uint value;
        public string caption;

        public FlagCheckedListBoxItem(uint v, string c)
        {
            value = v; caption = c;
        }

        public override string ToString()
        {
            return caption;
        }

        /// <summary>
        /// True when at most one bit is set: 4 &amp; 3 = 0 gives true, 6 &amp; 5 = 4 gives false,
        /// and 0 also gives true.
        /// </summary>
        public bool IsFlag
        {
            get
            {
                return ((value & (value - 1)) == 0);
            }
        }

        /// <summary>
        /// A zero-valued entry passes both tests, so it counts as a member of every composite.
        /// </summary>
        public bool IsMemberFlag(FlagCheckedListBoxItem composite)
        {
            return IsFlag && ((value & composite.value) == value);
        }
    }
}
