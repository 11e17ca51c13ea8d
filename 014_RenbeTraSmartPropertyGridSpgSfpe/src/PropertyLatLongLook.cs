/*
 * Shows latitude and longitude values of a property grid row as text, either the latitude alone,
 * the longitude alone, or both on one line. In the combined mode, the longitude is read from a
 * second value of the same property, looked up by the "longitude" key. A raw value that is not
 * null and not IConvertible is first converted to decimal through its own TypeConverter, when that
 * converter allows it. The result goes to a LatitudeFieldPack or LongitudeFieldPack built from the
 * stored visible fields and precision, and the pack's Text is the string shown. A null value shows
 * the configured null string, and OnDraw paints it in the grid's disabled fore color.
 */
using System;
using System.Drawing;
using RenbeTra.SmartPropertyGrid;
using RenbeTra.SmartFieldPackEditor;
using RenbeTra.SmartFieldPackEditor.LatitudeLongitude;

namespace RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
{
    public class PropertyLatLongLook : SfpePropertyLook
    {
        #region Fields

        /// <summary>
        /// Key passed to Property.GetValue to fetch the longitude value of the same property when
        /// both coordinates are shown together.
        /// </summary>
        public const string LongitudeValue = "longitude";

        /// <summary>
        /// Only Latitude and Longitude are tested explicitly; any other value of this field takes
        /// the combined latitude-plus-longitude path in DisplayString and OnDraw.
        /// </summary>
        LatLongContent mLatLongContent;
        int mLatitudePrecision;
        int mLongitudePrecision;
        string mLatitudeNullString;
        string mLongitudeNullString;
        LatLongEditor.VisibleFieldsMode mVisibleFields;
        #endregion

        public PropertyLatLongLook(LatLongContent content,
            int latitudePrecision, int longitudePrecision, string latitudeNullString, string longitudeNullString,
            LatLongEditor.VisibleFieldsMode visibleFields)
        {
            mLatLongContent = content;
            mLatitudePrecision = latitudePrecision;
            mLongitudePrecision = longitudePrecision;
            mLatitudeNullString = latitudeNullString;
            mLongitudeNullString = longitudeNullString;
            mVisibleFields = visibleFields;

            ShowUpDown = true;
        }

        #region Properties

        public LatLongContent LatLongContent
        {
            get { return mLatLongContent; }
        }

        public int LatitudePrecision
        {
            get { return mLatitudePrecision; }
        }

        public int LongitudePrecision
        {
            get { return mLongitudePrecision; }
        }

        public string LatitudeNullString
        {
            get { return mLatitudeNullString; }
        }

        public string LongitudeNullString
        {
            get { return mLongitudeNullString; }
        }

        public LatLongEditor.VisibleFieldsMode VisibleFields
        {
            get { return mVisibleFields; }
        }

        public override string DisplayString
        {
            get
            {
                if (mLatLongContent == LatLongContent.Latitude)
                {
                    object valueToConvert = Value.GetValue();
                    // Conversion is tried only for non-null values that are not IConvertible.
                    // IConvertible values such as double or decimal go to the field pack
                    // unchanged. If the converter cannot produce a decimal, the raw object is
                    // passed on as is.
                    if (valueToConvert != null && !(valueToConvert is IConvertible))
                        if (Value.TypeConverter.CanConvertTo(typeof(decimal)))
                        {
                            PropertyTypeDescriptorContext context = Value.GetTypeDescriptorContext(Value.OwnerEnumerator);
                            valueToConvert = Value.TypeConverter.ConvertTo((System.ComponentModel.ITypeDescriptorContext)context,
                                Value.CultureInfo, valueToConvert, typeof(decimal));
                        }
                    // The null test comes after conversion, so a converter that returns null also
                    // yields the latitude null string.
                    if (valueToConvert == null) return mLatitudeNullString;
                    LatitudeFieldPack p = new LatitudeFieldPack(mVisibleFields, mLatitudePrecision);
                    p.Value = valueToConvert;
                    p.FixedWidth = false;
                    return p.Text;
                }

                // Mirrors the latitude branch, using the longitude precision and longitude null
                // string.
                if (mLatLongContent == LatLongContent.Longitude)
                {
                    object valueToConvert = Value.GetValue();
                    if (valueToConvert != null && !(valueToConvert is IConvertible))
                        if (Value.TypeConverter.CanConvertTo(typeof(decimal)))
                        {
                            PropertyTypeDescriptorContext context = Value.GetTypeDescriptorContext(Value.OwnerEnumerator);
                            valueToConvert = Value.TypeConverter.ConvertTo((System.ComponentModel.ITypeDescriptorContext)context,
                                Value.CultureInfo, valueToConvert, typeof(decimal));
                        }
                    if (valueToConvert == null) return mLongitudeNullString;
                    LongitudeFieldPack p = new LongitudeFieldPack(mVisibleFields, mLongitudePrecision);
                    p.Value = valueToConvert;
                    p.FixedWidth = false;
                    return p.Text;
                }

                // Latitude concatenated with Longitude
                PropertyValue longitudeValue = Value.OwnerEnumerator.Property.GetValue(LongitudeValue);
                // Each half uses its own TypeConverter, culture and descriptor context. Here the
                // latitude uses this value's and the longitude uses the sibling value's.
                object latVal = Value.GetValue();
                object longVal = longitudeValue.GetValue();

                if (latVal != null && !(latVal is IConvertible))
                    if (Value.TypeConverter.CanConvertTo(typeof(decimal)))
                    {
                        PropertyTypeDescriptorContext context = Value.GetTypeDescriptorContext(Value.OwnerEnumerator);
                        latVal = Value.TypeConverter.ConvertTo((System.ComponentModel.ITypeDescriptorContext)context,
                            Value.CultureInfo, latVal, typeof(decimal));
                    }
                if (longVal != null && !(longVal is IConvertible))
                    if (longitudeValue.TypeConverter.CanConvertTo(typeof(decimal)))
                    {
                        PropertyTypeDescriptorContext context = longitudeValue.GetTypeDescriptorContext(longitudeValue.OwnerEnumerator);
                        longVal = longitudeValue.TypeConverter.ConvertTo((System.ComponentModel.ITypeDescriptorContext)context,
                            longitudeValue.CultureInfo, longVal, typeof(decimal));
                    }

                string latString, longString;
                // Each half falls back to its null string on its own. For example, a null latitude
                // with a set longitude gives the latitude null string, a space, then the formatted
                // longitude.
                if (latVal == null)
                    latString = mLatitudeNullString;
                else
                {
                    LatitudeFieldPack p = new LatitudeFieldPack(mVisibleFields, mLatitudePrecision);
                    p.Value = latVal;
                    p.FixedWidth = false;
                    latString = p.Text;
                }
                if (longVal == null)
                    longString = mLongitudeNullString;
                else
                {
                    LongitudeFieldPack p = new LongitudeFieldPack(mVisibleFields, mLongitudePrecision);
                    p.Value = longVal;
                    p.FixedWidth = false;
                    longString = p.Text;
                }
                // A single space separates the two parts; OnDraw prefixes the longitude with the
                // same space so drawing and measuring agree.
                return latString + " " + longString;
            }
        }

        #endregion

        #region Public methods

        public override Rectangle GetDisplayStringRect(Graphics graphics, Rectangle valueRect, Point point)
        {
            // The measured text height decides the vertical trimming below. The measured width is
            // later replaced so the rectangle reaches the right edge of valueRect.
            Size displaySize = Win32Calls.GetTextExtent(graphics, DisplayString, base.Value.Font);

            Rectangle r = valueRect;
            r.X += base.Value.Grid.GlobalTextMargin;
            r.Width = Size.Round(displaySize).Width;
            // align to top
            r.Y += base.Value.Grid.PropertyVerticalMargin / 2 + (base.Value.Grid.PropertyVerticalMargin % 2);
            // With a vertical margin of 3, Y moves down by 1 + 1 = 2 and Height shrinks by 3, so
            // an odd pixel goes to the top.
            r.Height -= base.Value.Grid.PropertyVerticalMargin;
            r.Width = valueRect.Right - r.Left;

            int desiredHeight = base.Value.Grid.BasicPropertyHeight - base.Value.Grid.PropertyVerticalMargin;
            // When the text height differs from the row's basic height minus the margin, the
            // rectangle moves down by half the difference and shrinks by the whole difference.
            // Because Math.Abs is used, it shrinks whether the text is shorter or taller. For
            // example, desired 16 and text 13 gives Y += 1 and Height -= 3.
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
            // Single-coordinate modes only swap in the disabled color for a null value and let the
            // base draw, with drawAnotherString passed through. No decimal conversion is done
            // before this null test.
            if (mLatLongContent == LatLongContent.Latitude || mLatLongContent == LatLongContent.Longitude)
            {
                object latVal = base.Value.GetValue();
                if (latVal == null)
                    textColor = Value.Grid.DisabledForeColor;
                base.OnDraw(graphics, valueRect, textColor, propEnum, drawAnotherString, multipleTexts, drawValueIn);
                return;
            }

            // Keeps the caller's color, because a null latitude overwrites textColor with the
            // disabled color and the longitude must get the original back.
            Color textColorLongitude = textColor;
            string latString, longString;

            // concat
            object valueLat = base.Value.GetValue();
            if (valueLat != null && !(valueLat is IConvertible))
                if (base.Value.TypeConverter.CanConvertTo(typeof(decimal)))
                {
                    PropertyTypeDescriptorContext context = base.Value.GetTypeDescriptorContext(propEnum);
                    valueLat = base.Value.TypeConverter.ConvertTo((System.ComponentModel.ITypeDescriptorContext)context,
                        base.Value.CultureInfo, valueLat, typeof(decimal));
                }
            if (valueLat == null)
            {
                textColor = base.Value.Grid.DisabledForeColor;
                latString = mLatitudeNullString;
            }
            else
            {
                LatitudeFieldPack p = new LatitudeFieldPack(mVisibleFields, mLatitudePrecision);
                p.Value = valueLat;
                p.FixedWidth = false;
                latString = p.Text;
            }
            // Draws the latitude text in place of the value's own text; the longitude is drawn by
            // a second call further right.
            base.OnDraw(graphics, valueRect, textColor, propEnum, latString, multipleTexts, drawValueIn);

            // The latitude text width moves the rectangle's left edge so the longitude starts
            // right after it.
            int latWidth = Win32Calls.GetTextExtent(graphics, latString, base.Value.Font).Width;
            valueRect.X += latWidth;
            valueRect.Width -= latWidth;

            PropertyValue valueLong = base.Value.OwnerEnumerator.Property.GetValue(LongitudeValue);
            object valueLong2 = valueLong.GetValue();
            if (valueLong2 != null && !(valueLong2 is IConvertible))
                if (valueLong.TypeConverter.CanConvertTo(typeof(decimal)))
                {
                    // Unlike DisplayString, conversion here builds the context from the propEnum
                    // being drawn rather than from OwnerEnumerator.
                    PropertyTypeDescriptorContext context = valueLong.GetTypeDescriptorContext(propEnum);
                    valueLong2 = valueLong.TypeConverter.ConvertTo((System.ComponentModel.ITypeDescriptorContext)context,
                        valueLong.CultureInfo, valueLong2, typeof(decimal));
                }
            if (valueLong2 == null)
            {
                textColor = base.Value.Grid.DisabledForeColor;
                longString = mLongitudeNullString;
            }
            else
            {
                // Restores the saved color so a non-null longitude is not left gray after a null
                // latitude.
                textColor = textColorLongitude;
                LongitudeFieldPack p = new LongitudeFieldPack(mVisibleFields, mLongitudePrecision);
                p.Value = valueLong2;
                p.FixedWidth = false;
                longString = p.Text;
            }
            // The leading space matches the separator DisplayString puts between the two
            // coordinates.
            base.OnDraw(graphics, valueRect, textColor, propEnum, " " + longString, multipleTexts, drawValueIn);
        }

        #endregion
    }
}
