/*
 * Formats TimeSpan property values for display in the grid and attaches a min/max validator to the
 * property. Each constructor funnels into Init, which stores the format, the pattern, the duration
 * range and the null string. The Format and CustomFormat getters return the editor's own settings
 * when the target instance is a TimeSpanEditor. DisplayString formats through a TimeSpanFieldPack
 * built from the stored pattern and range. A null value displays the null string, and OnDraw
 * paints it in the grid's disabled fore color.
 */
using System;
using System.Drawing;
using RenbeTra.SmartPropertyGrid;
using RenbeTra.SmartFieldPackEditor;
using RenbeTra.SmartFieldPackEditor.Duration;


namespace RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
{
    public class PropertyTimeSpanLook : SfpePropertyLook
    {
        #region Fields

        private TimeSpanEditor.TimeSpanEditorFormat mFormat;
        /// <summary>
        /// Init changes this only for the CustomFormat and Long formats; for any other format it
        /// keeps its initial value, and DisplayString passes it to the field pack regardless of
        /// mFormat.
        /// </summary>
        private string mCustom = "";
        private TimeSpan mMinDuration, mMaxDuration;
        private String mNullString = "";
        #endregion

        public PropertyTimeSpanLook(TimeSpanEditor.TimeSpanEditorFormat format, string customFormat)
        {
            // Uses the full range from TimeSpan.Zero to TimeSpan.MaxValue and an empty null
            // string.
            Init(format, customFormat, TimeSpan.Zero, TimeSpan.MaxValue, "");
        }

        public PropertyTimeSpanLook(TimeSpanEditor.TimeSpanEditorFormat format, string customFormat,
            string minValue, string maxValue, String nullString)
        {
            // The string bounds are parsed with a field pack that uses the given custom format and
            // the full range; maxValue is parsed before minValue.
            TimeSpanFieldPack c1 = new TimeSpanFieldPack(customFormat, TimeSpan.Zero, TimeSpan.MaxValue);
            TimeSpan maxValue1 = c1.Parse(maxValue), minValue1 = c1.Parse(minValue);
            Init(format, customFormat, minValue1, maxValue1, nullString);
        }

        public PropertyTimeSpanLook(TimeSpanEditor.TimeSpanEditorFormat format, string customFormat,
            TimeSpan minValue, TimeSpan maxValue, String nullString)
        {
            Init(format, customFormat, minValue, maxValue, nullString);
        }

        #region Properties

        public TimeSpanEditor.TimeSpanEditorFormat Format
        {
            // When the target instance is a TimeSpanEditor, its Format is returned and the stored
            // value is ignored, so the setter has no visible effect in that case.
            get
            {
                //--to support merging
                if (Value.TargetInstance is TimeSpanEditor)
                    return ((TimeSpanEditor)Value.TargetInstance).Format;

                return mFormat;
            }

            set
            {
                mFormat = value;
            }
        }

        public string CustomFormat
        {
            get
            {
                //--to support merging
                if (Value.TargetInstance is TimeSpanEditor)
                    return ((TimeSpanEditor)Value.TargetInstance).CustomFormat;

                return mCustom;
            }

            set
            {
                // Setting a custom pattern also switches the stored format to CustomFormat;
                // setting Format does not touch mCustom.
                mFormat = TimeSpanEditor.TimeSpanEditorFormat.CustomFormat;
                mCustom = value;
            }
        }

        /// <summary>
        /// The validator receives these bounds only when AttachProperty runs, while DisplayString
        /// reads them on every call.
        /// </summary>
        public TimeSpan MinDuration
        {
            get { return mMinDuration;  }
            set { mMinDuration = value; }
        }

        public TimeSpan MaxDuration
        {
            get { return mMaxDuration;  }
            set { mMaxDuration = value; }
        }

        public String NullString
        {
            get { return mNullString; }
        }
        #endregion

        private void Init(TimeSpanEditor.TimeSpanEditorFormat format, string customFormat,
            TimeSpan minValue, TimeSpan maxValue, String nullString)
        {
            mNullString = nullString;
            mFormat = format;
            if (mFormat == TimeSpanEditor.TimeSpanEditorFormat.CustomFormat)
                mCustom = customFormat;
            else if (mFormat == TimeSpanEditor.TimeSpanEditorFormat.Long)
                mCustom = "dd\\.hh\\:mm\\:ss";

            mMinDuration = minValue;
            mMaxDuration = maxValue;

            ShowUpDown = true;
        }

        public override void AttachProperty(PropertyEnumerator propEnum)
        {
            // The validator is installed before the base attach runs, and it replaces any
            // validator already on the value.
            propEnum.Property.Value.Validator = new PropertyValidatorMinMax(mMinDuration, mMaxDuration);
            base.AttachProperty(propEnum);
        }

        public override string DisplayString
        {
            get
            {
                object value = Value.GetValue();
                if (value == null) return mNullString;
                // A new pack is built on each read from mCustom and the stored bounds, not from
                // the Format or CustomFormat properties, so a TimeSpanEditor target does not
                // change the pattern used here.
                TimeSpanFieldPack p = new TimeSpanFieldPack(mCustom, mMinDuration, mMaxDuration);
                p.Value = value;
                return p.Text;
            }
        }

        /// <summary>
        /// Same geometry as the latitude/longitude look: the margin is taken from the top first,
        /// then the rectangle is centred on the measured text height, and its width runs to the
        /// right edge of valueRect.
        /// </summary>
        public override Rectangle GetDisplayStringRect(Graphics graphics, Rectangle valueRect, Point point)
        {
            Size displaySize = Win32Calls.GetTextExtent(graphics, DisplayString, base.Value.Font);

            Rectangle r = valueRect;
            r.X += base.Value.Grid.GlobalTextMargin;
            r.Width = Size.Round(displaySize).Width;
            // align to top
            r.Y += base.Value.Grid.PropertyVerticalMargin / 2 + (base.Value.Grid.PropertyVerticalMargin % 2);
            r.Height -= base.Value.Grid.PropertyVerticalMargin;
            r.Width = valueRect.Right - r.Left;

            int desiredHeight = base.Value.Grid.BasicPropertyHeight - base.Value.Grid.PropertyVerticalMargin;
            if (desiredHeight != displaySize.Height)
            {
                int adjust = Math.Abs(desiredHeight - displaySize.Height) / 2;
                r.Y += adjust;
                r.Height -= Math.Abs(desiredHeight - displaySize.Height);
            }

            return r;
        }

        public override void OnDraw(Graphics graphics, Rectangle valueRect, Color textColor, PropertyEnumerator propEnum,
            string drawAnotherString, bool multipleTexts, PropertyValue.DrawValueIn drawValueIn)
        {
            object value = Value.GetValue();
            // Only the color changes for a null value; the text to draw is passed through
            // unchanged to the base.
            if (value == null) textColor = Value.Grid.DisabledForeColor;

            base.OnDraw(graphics, valueRect, textColor, propEnum, drawAnotherString, multipleTexts, drawValueIn);
        }
    }
}
