// Stand-in for the editors and field packs of the field-pack editor library (date and time,
// duration, IP address, latitude/longitude), compiled into 013's assembly. Only the members that
// 013, 014 and 003 call are here.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Net;
using System.Text;
using System.Windows.Forms;

namespace RenbeTra.SmartFieldPackEditor.TimePack
{
    /// <summary>Namespace that 013's files import; the time fields sit in DateTimePack.</summary>
    internal static class TimePackNamespace { }
}

namespace RenbeTra.SmartFieldPackEditor.DateTimePack
{
    /// <summary>One part of a date (year, month, day, hour, minute, second) typed as a number.</summary>
    public class DateTimeField : NumericField
    {
        public DateTimeField(string name, string customFormat, int digits) : base(name, digits, 0, int.MaxValue)
        {
            CustomFormat = customFormat;
        }

        public string CustomFormat { get; set; }

        public override string GetText(object value)
        {
            return value == null ? "" : Convert.ToInt32(value).ToString(new string('0', CustomFormat.Length));
        }
    }

    /// <summary>A date and time shown through its custom format; each part is a field.</summary>
    public class DateTimeFieldPack : FieldPack
    {
        public static readonly string FieldPackName = "DateTimeFieldPack";
        private DateTime m_MinValue = new DateTime(1753, 1, 1), m_MaxValue = new DateTime(9998, 12, 31);

        public DateTimeFieldPack(string customFormat) : base(FieldPackName)
        {
            int i = 0;
            while (i < customFormat.Length)
            {
                char c = customFormat[i];
                int n = 1;
                while (i + n < customFormat.Length && customFormat[i + n] == c) n++;
                string token = customFormat.Substring(i, n);
                if (c == 'y') AddField(new YearField(token));
                else if ("MdHhms".IndexOf(c) >= 0) AddField(new DateTimeField(token, token, Math.Max(2, n)));
                else AddField(new SeparatorField(token.Trim('\'')));
                i += n;
            }
        }

        public object MinValue
        {
            get { return m_MinValue; }
            set { m_MinValue = (DateTime)value; RaiseMinValueChanged(); }
        }

        public object MaxValue
        {
            get { return m_MaxValue; }
            set { m_MaxValue = (DateTime)value; RaiseMaxValueChanged(); }
        }

        protected override object Normalize(object value)
        {
            if (value == null) return null;
            var date = (DateTime)value;
            return date < m_MinValue ? m_MinValue : date > m_MaxValue ? m_MaxValue : date;
        }

        protected override void ShowValueInFields()
        {
            if (Value == null) return;
            var date = (DateTime)Value;
            foreach (Field f in Fields)
                if (f is DateTimeField) f.Value = Part(date, ((DateTimeField)f).CustomFormat[0]);
        }

        private static int Part(DateTime date, char c)
        {
            switch (c)
            {
                case 'y': return date.Year;
                case 'M': return date.Month;
                case 'd': return date.Day;
                case 'H': return date.Hour;
                case 'h': return date.Hour % 12 == 0 ? 12 : date.Hour % 12;
                case 'm': return date.Minute;
                default: return date.Second;
            }
        }

        public override void ComputeAndSetValueFromField(Field field, object value)
        {
            var date = Value == null ? DateTime.Today : (DateTime)Value;
            int v = Convert.ToInt32(value);
            switch (((DateTimeField)field).CustomFormat[0])
            {
                case 'y': date = new DateTime(Math.Max(1, Math.Min(9999, v)), date.Month, Math.Min(date.Day, DateTime.DaysInMonth(Math.Max(1, Math.Min(9999, v)), date.Month)), date.Hour, date.Minute, date.Second); break;
                case 'M': v = Math.Max(1, Math.Min(12, v)); date = new DateTime(date.Year, v, Math.Min(date.Day, DateTime.DaysInMonth(date.Year, v)), date.Hour, date.Minute, date.Second); break;
                case 'd': date = date.AddDays(Math.Max(1, Math.Min(DateTime.DaysInMonth(date.Year, date.Month), v)) - date.Day); break;
                case 'H': case 'h': date = date.AddHours(Math.Min(23, v) - date.Hour); break;
                case 'm': date = date.AddMinutes(Math.Min(59, v) - date.Minute); break;
                default: date = date.AddSeconds(Math.Min(59, v) - date.Second); break;
            }
            Value = date;
        }
    }

    /// <summary>The calendar a DateTimePicker drops down.</summary>
    public class MonthCalendarDropDown : MonthCalendar
    {
        public bool AutoUpdateDateTimePicker { get; set; }
    }

    public enum DateTimePickerFormat { Long, Short, Time, Custom }

    /// <summary>A date editor with a calendar drop-down.</summary>
    public class DateTimePicker : FieldPackEditor
    {
        private DateTimeFieldPack m_Pack;
        private string m_CustomFormat;
        private DateTimePickerFormat m_Format = DateTimePickerFormat.Short;

        public DateTimePicker()
        {
            Rebuild();
        }

        public DateTime MinDate { get { return (DateTime)m_Pack.MinValue; } set { m_Pack.MinValue = value; } }
        public DateTime MaxDate { get { return (DateTime)m_Pack.MaxValue; } set { m_Pack.MaxValue = value; } }
        public bool ShowCalendarClearButton { get; set; }
        public bool ShowCalendarTodayButton { get; set; }

        public string CustomFormat
        {
            get { return m_CustomFormat; }
            set { m_CustomFormat = value; Rebuild(); }
        }

        public DateTimePickerFormat Format
        {
            get { return m_Format; }
            set { m_Format = value; Rebuild(); }
        }

        private void Rebuild()
        {
            object value = m_Pack == null ? null : m_Pack.Value;
            DateTimeFormatInfo info = CultureInfo.DateTimeFormat;
            string format = m_Format == DateTimePickerFormat.Custom && !string.IsNullOrEmpty(m_CustomFormat) ? m_CustomFormat
                : m_Format == DateTimePickerFormat.Long ? info.LongDatePattern
                : m_Format == DateTimePickerFormat.Time ? info.LongTimePattern : info.ShortDatePattern;
            var pack = new DateTimeFieldPack(format);
            if (m_Pack != null) { pack.MinValue = m_Pack.MinValue; pack.MaxValue = m_Pack.MaxValue; }
            if (m_Pack != null) RemoveFieldPack(m_Pack);
            m_Pack = pack;
            AddFieldPack(pack);
            pack.Value = value;
        }

        public override object Value
        {
            get { return m_Pack.Value; }
            set { m_Pack.Value = value; }
        }

        protected override Control CreateDropDownContent()
        {
            var calendar = new MonthCalendarDropDown { MaxSelectionCount = 1, AutoUpdateDateTimePicker = true };
            if (Value != null) calendar.SetDate((DateTime)Value);
            calendar.DateSelected += delegate { Value = calendar.SelectionStart; CloseDropDown(true); };
            return calendar;
        }
    }
}

namespace RenbeTra.SmartFieldPackEditor.Duration
{
    /// <summary>
    /// A TimeSpan shown through a custom format such as dd\.hh\:mm\:ss; days, hours, minutes and
    /// seconds are fields, kept between the pack's limits.
    /// </summary>
    public class TimeSpanFieldPack : FieldPack
    {
        public static readonly string FieldPackName = "TimeSpanFieldPack";
        private readonly string m_Format;
        private readonly TimeSpan m_Min, m_Max;

        public TimeSpanFieldPack(string customFormat, TimeSpan minValue, TimeSpan maxValue) : base(FieldPackName)
        {
            m_Format = customFormat;
            m_Min = minValue;
            m_Max = maxValue;
            var literal = new StringBuilder();
            for (int i = 0; i < customFormat.Length; i++)
            {
                char c = customFormat[i];
                if (c == '\\' && i + 1 < customFormat.Length) { literal.Append(customFormat[++i]); continue; }
                if ("dhms".IndexOf(c) < 0) { literal.Append(c); continue; }
                if (literal.Length > 0) { AddField(new SeparatorField(literal.ToString())); literal.Clear(); }
                int n = 1;
                while (i + n < customFormat.Length && customFormat[i + n] == c) n++;
                int max = c == 'd' ? (int)Math.Min(Math.Pow(10, Math.Max(2, n)) - 1, maxValue.TotalDays) : c == 'h' ? 23 : 59;
                AddField(new NumericField(c.ToString(), Math.Max(n, c == 'd' ? 1 : 2), 0, max));
                i += n - 1;
            }
            if (literal.Length > 0) AddField(new SeparatorField(literal.ToString()));
        }

        public TimeSpan Parse(string text)
        {
            return TimeSpan.ParseExact(text, m_Format, CultureInfo.InvariantCulture);
        }

        public override string Text
        {
            get { return Value == null ? NullString : ((TimeSpan)Value).ToString(m_Format, CultureInfo.InvariantCulture); }
        }

        protected override object Normalize(object value)
        {
            if (value == null) return null;
            var span = (TimeSpan)value;
            return span < m_Min ? m_Min : span > m_Max ? m_Max : span;
        }

        protected override void ShowValueInFields()
        {
            if (Value == null) return;
            var span = (TimeSpan)Value;
            foreach (Field f in Fields)
                if (f is NumericField) f.Value = Part(span, f.Name[0]);
        }

        private static int Part(TimeSpan span, char c)
        {
            return c == 'd' ? span.Days : c == 'h' ? span.Hours : c == 'm' ? span.Minutes : span.Seconds;
        }

        public override void ComputeAndSetValueFromField(Field field, object value)
        {
            var span = Value == null ? TimeSpan.Zero : (TimeSpan)Value;
            int v = Convert.ToInt32(value);
            switch (field.Name[0])
            {
                case 'd': span += TimeSpan.FromDays(v - span.Days); break;
                case 'h': span += TimeSpan.FromHours(v - span.Hours); break;
                case 'm': span += TimeSpan.FromMinutes(v - span.Minutes); break;
                default: span += TimeSpan.FromSeconds(v - span.Seconds); break;
            }
            Value = span;
        }
    }

    /// <summary>A TimeSpan editor.</summary>
    public class TimeSpanEditor : FieldPackEditor
    {
        public enum TimeSpanEditorFormat { Long, CustomFormat }

        private TimeSpanFieldPack m_Pack;
        private TimeSpan m_MinDuration = TimeSpan.Zero, m_MaxDuration = TimeSpan.MaxValue;
        private TimeSpanEditorFormat m_Format = TimeSpanEditorFormat.Long;
        private string m_CustomFormat = @"dd\.hh\:mm\:ss";

        public TimeSpanEditor()
        {
            Rebuild();
        }

        public TimeSpan MinDuration { get { return m_MinDuration; } set { m_MinDuration = value; Rebuild(); } }
        public TimeSpan MaxDuration { get { return m_MaxDuration; } set { m_MaxDuration = value; Rebuild(); } }
        public TimeSpanEditorFormat Format { get { return m_Format; } set { m_Format = value; Rebuild(); } }

        public string CustomFormat
        {
            get { return m_CustomFormat; }
            set { m_CustomFormat = string.IsNullOrEmpty(value) ? @"dd\.hh\:mm\:ss" : value; Rebuild(); }
        }

        private void Rebuild()
        {
            object value = m_Pack == null ? null : m_Pack.Value;
            string format = m_Format == TimeSpanEditorFormat.Long ? @"dd\.hh\:mm\:ss" : m_CustomFormat;
            FieldPack old = GetFieldPack(TimeSpanFieldPack.FieldPackName);
            if (old != null) RemoveFieldPack(old);
            m_Pack = new TimeSpanFieldPack(format, m_MinDuration, m_MaxDuration) { NullString = NullString };
            AddFieldPack(m_Pack);
            m_Pack.Value = value;
        }

        public override object Value
        {
            get { return m_Pack.Value; }
            set { m_Pack.Value = value; }
        }
    }
}

namespace RenbeTra.SmartFieldPackEditor.IpAddressPack
{
    /// <summary>An IPv4 address as four segments of 0 to 255.</summary>
    public class IpAddrSegmentFieldPack : FieldPack
    {
        public static readonly string FieldPackName = "IpAddrSegmentFieldPack";

        public IpAddrSegmentFieldPack() : base(FieldPackName)
        {
            for (int i = 0; i < 4; i++)
            {
                if (i > 0) AddField(new SeparatorField("."));
                AddField(new NumericField("Segment" + i, 3, 0, 255));
            }
        }

        protected override object Normalize(object value)
        {
            if (value == null || value is IPAddress) return value;
            return IPAddress.Parse(value.ToString());
        }

        protected override void ShowValueInFields()
        {
            if (Value == null) return;
            byte[] bytes = ((IPAddress)Value).GetAddressBytes();
            int i = 0;
            foreach (Field f in Fields) if (f is NumericField) f.Value = (int)bytes[i++];
        }

        public override string Text
        {
            get { return Value == null ? NullString : Value.ToString(); }
        }

        public override void ComputeAndSetValueFromField(Field field, object value)
        {
            byte[] bytes = Value == null ? new byte[4] : ((IPAddress)Value).GetAddressBytes();
            bytes[field.Name[7] - '0'] = (byte)Math.Min(255, Convert.ToInt32(value));
            Value = new IPAddress(bytes);
        }
    }

    public class IpAddressEditor : FieldPackEditor
    {
        private readonly IpAddrSegmentFieldPack m_Pack = new IpAddrSegmentFieldPack();

        public IpAddressEditor()
        {
            AddFieldPack(m_Pack);
        }
    }
}

namespace RenbeTra.SmartFieldPackEditor.IpAddress
{
    /// <summary>Converts between an IP address and its dotted text.</summary>
    public class IpAddressValueConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            var text = value as string;
            if (text == null) return base.ConvertFrom(context, culture, value);
            return text.Trim().Length == 0 ? "" : System.Net.IPAddress.Parse(text.Trim()).ToString();
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string)) return value == null ? "" : value.ToString();
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}

namespace RenbeTra.SmartFieldPackEditor.LatitudeLongitude
{
    /// <summary>N/S or E/W after a coordinate.</summary>
    public class HemisphereField : Field
    {
        private readonly string m_Letters;

        public HemisphereField(string letters)
        {
            Name = "Hemisphere";
            m_Letters = letters;
        }

        public override bool IsValidChar(char c) { return m_Letters.IndexOf(char.ToUpperInvariant(c)) >= 0 || c == '+' || c == '-'; }

        public override void OnKeyPress(KeyPressEventArgs e, out bool outOfEdition)
        {
            char c = char.ToUpperInvariant(e.KeyChar);
            OwnerFieldPack.ComputeAndSetValueFromField(this, c == '+' ? m_Letters[0] : c == '-' ? m_Letters[1] : c);
            outOfEdition = true;
        }

        public override void Step(int delta)
        {
            OwnerFieldPack.ComputeAndSetValueFromField(this, Equals(Value, m_Letters[0]) ? m_Letters[1] : m_Letters[0]);
        }
    }

    /// <summary>
    /// A coordinate in degrees: degrees, minutes and seconds (the last shown with the precision
    /// given), then the hemisphere. Value is a decimal, negative to the south or west.
    /// </summary>
    public abstract class CoordinateFieldPack : FieldPack
    {
        private readonly int m_Precision;
        private readonly decimal m_Limit;
        private readonly string m_Letters;

        protected CoordinateFieldPack(string name, LatLongEditor.VisibleFieldsMode visibleFields, int precision, int degreeDigits, string letters)
            : base(name)
        {
            m_Precision = Math.Max(0, precision);
            m_Limit = degreeDigits == 2 ? 90m : 180m;
            m_Letters = letters;
            AddField(new NumericField("Degrees", degreeDigits, 0, (int)m_Limit));
            AddField(new SeparatorField("°"));
            AddField(new NumericField("Minutes", 2, 0, 59));
            AddField(new SeparatorField("'"));
            AddField(new SecondsField(m_Precision));
            AddField(new SeparatorField("\" "));
            AddField(new HemisphereField(letters));
        }

        protected override object Normalize(object value)
        {
            if (value == null) return null;
            decimal d = Convert.ToDecimal(value, CultureInfo.InvariantCulture);
            return Math.Max(-m_Limit, Math.Min(m_Limit, d));
        }

        protected override void ShowValueInFields()
        {
            if (Value == null) return;
            decimal d = Math.Abs((decimal)Value);
            decimal scale = (decimal)Math.Pow(10, m_Precision);
            decimal totalUnits = Math.Round(d * 3600m * scale);
            Fields[0].Value = (int)(totalUnits / (3600m * scale));
            Fields[2].Value = (int)(totalUnits / (60m * scale) % 60m);
            Fields[4].Value = (int)(totalUnits % (60m * scale));
            Fields[6].Value = (decimal)Value < 0 ? m_Letters[1] : m_Letters[0];
        }

        public override void ComputeAndSetValueFromField(Field field, object value)
        {
            field.Value = value;
            decimal scale = (decimal)Math.Pow(10, m_Precision);
            decimal d = Convert.ToInt32(Fields[0].Value ?? 0) + Convert.ToInt32(Fields[2].Value ?? 0) / 60m
                + Convert.ToInt32(Fields[4].Value ?? 0) / scale / 3600m;
            if (Equals(Fields[6].Value, m_Letters[1])) d = -d;
            // The digits the fields hold: one unit of the seconds is about 2.8 * 10^-(precision + 4)
            // degrees, so precision + 4 decimals keep it; the division drops the trailing zeros.
            Value = Math.Round(d, m_Precision + 4) / 1.000000000000000000000000000000000m;
        }

        /// <summary>Seconds held in units of the precision: 1234 with precision 2 is 12.34.</summary>
        private class SecondsField : NumericField
        {
            private readonly int m_Precision;

            public SecondsField(int precision) : base("Seconds", 2 + precision, 0, 60 * (int)Math.Pow(10, precision) - 1)
            {
                m_Precision = precision;
            }

            public override string GetText(object value)
            {
                if (value == null) return "";
                decimal seconds = Convert.ToInt32(value) / (decimal)Math.Pow(10, m_Precision);
                return seconds.ToString(m_Precision == 0 ? "00" : "00." + new string('0', m_Precision), CultureInfo.InvariantCulture);
            }
        }
    }

    public class LatitudeFieldPack : CoordinateFieldPack
    {
        public static readonly string FieldPackName = "LatitudeFieldPack";

        public LatitudeFieldPack(LatLongEditor.VisibleFieldsMode visibleFields, int precision)
            : base(FieldPackName, visibleFields, precision, 2, "NS") { }
    }

    public class LongitudeFieldPack : CoordinateFieldPack
    {
        public static readonly string FieldPackName = "LongitudeFieldPack";

        public LongitudeFieldPack(LatLongEditor.VisibleFieldsMode visibleFields, int precision)
            : base(FieldPackName, visibleFields, precision, 3, "EW") { }
    }

    /// <summary>An editor of a latitude, a longitude, or both.</summary>
    public class LatLongEditor : FieldPackEditor
    {
        /// <summary>Which parts of a coordinate show; every name of value 0 shows degrees, minutes and seconds.</summary>
        public enum VisibleFieldsMode
        {
            DegreesMinutesSeconds = 0,
            Normal = 0,
            Standard = 0,
            LatLong = 0,
            Latitude_Longitude = 0,
        }

        private LatitudeFieldPack m_Latitude;
        private LongitudeFieldPack m_Longitude;
        private VisibleFieldsMode m_VisibleFields;
        private int m_LatitudePrecision = 2, m_LongitudePrecision = 2;

        public LatLongEditor()
        {
            Rebuild();
        }

        public VisibleFieldsMode VisibleFields { get { return m_VisibleFields; } set { m_VisibleFields = value; Rebuild(); } }
        public int LatitudePrecision { get { return m_LatitudePrecision; } set { m_LatitudePrecision = value; Rebuild(); } }
        public int LongitudePrecision { get { return m_LongitudePrecision; } set { m_LongitudePrecision = value; Rebuild(); } }
        public bool LatitudeVisibility { get { return m_Latitude.Enabled; } set { m_Latitude.Enabled = value; Invalidate(); } }
        public bool LongitudeVisibility { get { return m_Longitude.Enabled; } set { m_Longitude.Enabled = value; Invalidate(); } }
        public bool LatitudeAcceptsDeleteKey { get; set; }
        public bool LongitudeAcceptsDeleteKey { get; set; }
        public object Latitude { get { return m_Latitude.Value; } set { m_Latitude.Value = value; } }
        public object Longitude { get { return m_Longitude.Value; } set { m_Longitude.Value = value; } }

        private void Rebuild()
        {
            object latitude = m_Latitude == null ? null : m_Latitude.Value, longitude = m_Longitude == null ? null : m_Longitude.Value;
            bool latitudeShown = m_Latitude == null || m_Latitude.Enabled, longitudeShown = m_Longitude == null || m_Longitude.Enabled;
            if (m_Latitude != null) RemoveFieldPack(m_Latitude);
            if (m_Longitude != null) RemoveFieldPack(m_Longitude);
            m_Latitude = new LatitudeFieldPack(m_VisibleFields, m_LatitudePrecision) { Enabled = latitudeShown };
            m_Longitude = new LongitudeFieldPack(m_VisibleFields, m_LongitudePrecision) { Enabled = longitudeShown };
            AddFieldPack(m_Latitude);
            AddFieldPack(m_Longitude);
            m_Latitude.Value = latitude;
            m_Longitude.Value = longitude;
        }

        protected override void OnValueChanged(FieldPack fieldPack, EventArgs eventargs)
        {
            if (fieldPack == m_Latitude) OnLatitudeChanged(fieldPack, eventargs);
            else if (fieldPack == m_Longitude) OnLongitudeChanged(fieldPack, eventargs);
            base.OnValueChanged(fieldPack, eventargs);
        }

        protected virtual void OnLatitudeChanged(FieldPack fieldPack, EventArgs eventargs) { }

        protected virtual void OnLongitudeChanged(FieldPack fieldPack, EventArgs eventargs) { }
    }
}
