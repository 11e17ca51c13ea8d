using System;
using RenbeTra.SmartFieldPackEditor.DateTimePack;

namespace RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
{
    /// <summary>A look whose in-place editor is a field-pack editor, with the buttons it shows.</summary>
    public class SfpePropertyLook : PropertyLook
    {
        public bool ShowUpDown { get; set; }
        public bool ShowCheckBox { get; set; }
        public bool ShowDropDown { get; set; }
        public bool ShowTextBoxButton { get; set; }
    }

    /// <summary>A date and time shown through a DateTimePicker's format.</summary>
    public class PropertyDateTimeLook : SfpePropertyLook
    {
        public PropertyDateTimeLook()
        {
            Format = DateTimePickerFormat.Short;
            NullString = "";
            ShowDropDown = true;
        }

        public DateTimePickerFormat Format { get; set; }
        public string CustomFormat { get; set; }
        public string NullString { get; set; }
    }

    /// <summary>An IPv4 address shown in its four segments.</summary>
    public class PropertyIpAddressLook : SfpePropertyLook
    {
        public string NullString { get; set; }
    }

    /// <summary>Says whether Delete empties the value in the field-pack editor.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class FieldPackAcceptsDeleteKeyAttribute : Attribute
    {
        public FieldPackAcceptsDeleteKeyAttribute(bool acceptsDeleteKey) { AcceptsDeleteKey = acceptsDeleteKey; }
        public bool AcceptsDeleteKey { get; private set; }
    }
}
