/*
 * Provides drop-down editors and text converters for property grid values.
 * DropDownValueEditor.EditValue gets the grid's editor service, asks a subclass's CreateControl
 * for a control, shows it as a drop-down, then asks the same subclass's Result to turn the
 * control's final state into the new value before the control is disposed. The subclasses edit
 * EntraGuard display text, copies of input and output link bit fields, comma-separated names,
 * floor lists, selected floors and a time zone. The two converters turn the link bit fields into
 * readable text and parse that text back, so the grid can show a value and accept one typed in.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace ZenreRix
{
    /// <summary>
    /// A property editor that drops a control down under the property and returns the value
    /// the control ends with.
    /// </summary>
    public abstract class DropDownValueEditor : UITypeEditor
    {
        /// <summary>
        /// DropDown makes the grid show an arrow button next to the property, and clicking it calls
        /// EditValue.
        /// </summary>
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            // With no provider or no editor service, no control is built and the value comes back
            // unchanged.
            var edSvc = provider == null ? null : (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
            if (edSvc == null) return value;
            // The using disposes the control and its children only after Result returns, so Result
            // must read everything it needs from the control before then.
            using (Control control = CreateControl(value, edSvc))
            {
                // DropDownControl returns only once the drop-down closes, whether by a button or a
                // click elsewhere, so Result reads whatever state the user left.
                edSvc.DropDownControl(control);
                return Result(control, value);
            }
        }

        /// <summary>
        /// Each subclass builds a fresh control per edit, and may keep edSvc so the control can
        /// close its own drop-down.
        /// </summary>
        protected abstract Control CreateControl(object value, IWindowsFormsEditorService edSvc);

        /// <summary>
        /// Receives the control CreateControl made and the value before editing, which it may
        /// return to leave the property unchanged.
        /// </summary>
        protected abstract object Result(Control control, object value);

        /// <summary>A text box of one entry per line with an OK button that closes the drop-down.</summary>
        protected static Control LinesBox(string[] lines, IWindowsFormsEditorService edSvc)
        {
            // The fixed size sets the drop-down's size, since the grid sizes the drop-down to the
            // control it shows.
            var panel = new Panel { Size = new Size(200, 160) };
            // The name "Lines" is the key that Lines(control) uses to find this box among the
            // panel's children.
            var text = new TextBox { Multiline = true, AcceptsReturn = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill, Lines = lines, Name = "Lines" };
            var ok = new Button { Text = "OK", Dock = DockStyle.Bottom };
            // OK only closes the drop-down; the text is read afterwards by Result through Lines.
            ok.Click += delegate { edSvc.CloseDropDown(); };
            // The Fill box is added before the Bottom button because docking is laid out from the
            // last child back, so the button takes its strip first and the box fills the rest.
            panel.Controls.Add(text);
            panel.Controls.Add(ok);
            return panel;
        }

        protected static string[] Lines(Control control)
        {
            // Empty lines are dropped but lines are not trimmed, so lines "A", "", " B" give "A"
            // and " B".
            return ((TextBox)control.Controls["Lines"]).Lines.Where(l => l.Length > 0).ToArray();
        }
    }

    /// <summary>Edits four lines of 20 characters of EntraGuard display text.</summary>
    public class AlbedexEGTextEditor4 : DropDownValueEditor
    {
        protected override Control CreateControl(object value, IWindowsFormsEditorService edSvc)
        {
            // A null value becomes empty text, so the editor always gets a string.
            return new EGStringEditor4X20((string)value ?? "") { m_wfes = edSvc };
        }

        /// <summary>
        /// The control's text is returned even when the user changed nothing.
        /// </summary>
        protected override object Result(Control control, object value) { return ((EGStringEditor4X20)control).EGString; }
    }

    /// <summary>Edits seven lines of 24 characters of EntraGuard display text.</summary>
    public class AlbedexEGTextEditor7 : DropDownValueEditor
    {
        protected override Control CreateControl(object value, IWindowsFormsEditorService edSvc)
        {
            return new EGStringEditor7X24((string)value ?? "") { m_wfes = edSvc };
        }

        protected override object Result(Control control, object value) { return ((EGStringEditor7X24)control).EGString; }
    }

    /// <summary>Edits ten lines of 24 characters of EntraGuard display text.</summary>
    public class AlbedexEGTextEditor10 : DropDownValueEditor
    {
        protected override Control CreateControl(object value, IWindowsFormsEditorService edSvc)
        {
            return new EGStringEditor10X24((string)value ?? "") { m_wfes = edSvc };
        }

        protected override object Result(Control control, object value) { return ((EGStringEditor10X24)control).EGString; }
    }

    /// <summary>Edits a copy of the linked inputs; the copy is returned when OK changed it.</summary>
    public class IOLinksInputClassEditor : DropDownValueEditor
    {
        protected override Control CreateControl(object value, IWindowsFormsEditorService edSvc)
        {
            // The editor works on a copy, so the object the grid holds is untouched until Result
            // decides.
            return new IOLinksInputsEditor(new IO_InputsClass((IO_InputsClass)value)) { m_wfes = edSvc };
        }

        protected override object Result(Control control, object value)
        {
            IO_InputsClass edited = ((IOLinksInputsEditor)control).myInputClass, old = (IO_InputsClass)value;
            // Handing back the same instance when both bits and combo match leaves the grid's
            // value as it was; otherwise the edited copy replaces it.
            return edited.MyValue == old.MyValue && edited.MyInputCombo == old.MyInputCombo ? value : edited;
        }
    }

    /// <summary>Edits a copy of the linked outputs; the copy is returned when OK changed it.</summary>
    public class IOLinksOutputClassEditor : DropDownValueEditor
    {
        protected override Control CreateControl(object value, IWindowsFormsEditorService edSvc)
        {
            return new IOLinksOutputsEditor(new IO_OutputsClass((IO_OutputsClass)value)) { m_wfes = edSvc };
        }

        protected override object Result(Control control, object value)
        {
            IO_OutputsClass edited = ((IOLinksOutputsEditor)control).myOutputClass;
            // Only MyValue is compared here, since the outputs hold no combo flag.
            return edited.MyValue == ((IO_OutputsClass)value).MyValue ? value : edited;
        }
    }

    /// <summary>Shows linked inputs as "1, 3 (And)" (bit n-1 is input n) and reads that text back.</summary>
    public class IOLinksInputsConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            return destinationType == typeof(string) || base.CanConvertTo(context, destinationType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            var inputs = value as IO_InputsClass;
            if (destinationType != typeof(string) || inputs == null) return base.ConvertTo(context, culture, value, destinationType);
            // Bit n-1 marks input n, so MyValue 0x05 gives "1, 3"; with MyInputCombo true the text
            // is "1, 3 (And)", and 0 with false gives "None (Or)".
            string list = string.Join(", ", Enumerable.Range(1, 8).Where(n => (inputs.MyValue & (1 << (n - 1))) != 0).Select(n => n.ToString()).ToArray());
            return (list.Length == 0 ? "None" : list) + (inputs.MyInputCombo ? " (And)" : " (Or)");
        }

        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            var text = value as string;
            if (text == null) return base.ConvertFrom(context, culture, value);
            // "(And)" anywhere in the text, in any case, sets And; any other text means Or, so a
            // typed "1, 2" alone is read as Or.
            bool all = text.IndexOf("(And)", StringComparison.OrdinalIgnoreCase) >= 0;
            byte bits = 0;
            // Only the text before the first '(' is split on commas; parts that are not numbers
            // from 1 to 8, such as "None", are skipped, so "None (And)" gives no bits with And.
            foreach (string part in text.Split('(')[0].Split(','))
            {
                int n;
                if (int.TryParse(part.Trim(), out n) && n >= 1 && n <= 8) bits |= (byte)(1 << (n - 1));
            }
            return new IO_InputsClass(bits, all);
        }
    }

    /// <summary>
    /// Shows linked outputs as "1 Normal, 3 Active": relay n is linked by bit n+3 and is Normal
    /// when bit n-1 is set. Reads that text back.
    /// </summary>
    public class IOLinksOutputsConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            return destinationType == typeof(string) || base.CanConvertTo(context, destinationType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            var outputs = value as IO_OutputsClass;
            if (destinationType != typeof(string) || outputs == null) return base.ConvertTo(context, culture, value, destinationType);
            // For MyValue 0x15 (bits 0, 2 and 4), relay 1 is linked by bit 4 and Normal by bit 0,
            // giving "1 Normal"; bit 2 shows nothing because relay 3's link bit 6 is clear.
            string list = string.Join(", ", Enumerable.Range(1, 4).Where(n => (outputs.MyValue & (0x10 << (n - 1))) != 0)
                .Select(n => n + ((outputs.MyValue & (1 << (n - 1))) != 0 ? " Normal" : " Active")).ToArray());
            return list.Length == 0 ? "None" : list;
        }

        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            return sourceType == typeof(string) || base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            var text = value as string;
            if (text == null) return base.ConvertFrom(context, culture, value);
            byte bits = 0;
            foreach (string part in text.Split(','))
            {
                string[] words = part.Trim().Split(' ');
                int n;
                // The first word of each part is the relay number; parts without a number from 1
                // to 4 are ignored.
                if (!int.TryParse(words[0], out n) || n < 1 || n > 4) continue;
                bits |= (byte)(0x10 << (n - 1));
                // A missing second word or any word but "Normal" leaves the relay Active, so "2"
                // sets only 0x20.
                if (words.Length > 1 && words[1].Equals("Normal", StringComparison.OrdinalIgnoreCase)) bits |= (byte)(1 << (n - 1));
            }
            return new IO_OutputsClass(bits);
        }
    }

    /// <summary>Edits a comma-separated list of names, one per line.</summary>
    public class StringValuesEditor : DropDownValueEditor
    {
        protected override Control CreateControl(object value, IWindowsFormsEditorService edSvc)
        {
            // A null value gives an empty box, and empty entries are removed, so "a,,b" shows two
            // lines.
            return LinesBox(((string)value ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries), edSvc);
        }

        /// <summary>
        /// The lines are joined with bare commas, so " a" stays with its space; a new string is
        /// returned even if nothing changed.
        /// </summary>
        protected override object Result(Control control, object value) { return string.Join(",", Lines(control)); }
    }

    /// <summary>Edits a facility's floor names, one per line; floors are numbered in order.</summary>
    public class FloorsClassEditor : DropDownValueEditor
    {
        protected override Control CreateControl(object value, IWindowsFormsEditorService edSvc)
        {
            // A value that is not clFloors, including null, opens an empty box.
            var floors = value as clFloors;
            return LinesBox(floors == null ? new string[0] : floors.FloorsArray, edSvc);
        }

        protected override object Result(Control control, object value)
        {
            // The old separator is kept; ',' is used when the old value is not clFloors, so a
            // clFloors is returned even from null.
            char separator = value is clFloors ? ((clFloors)value).SeperatorChar : ',';
            return new clFloors(string.Join(separator.ToString(), Lines(control)), separator);
        }
    }

    /// <summary>Ticks which of a controller's floors are selected.</summary>
    public class SelectedFloorsClassEditor : DropDownValueEditor
    {
        protected override Control CreateControl(object value, IWindowsFormsEditorService edSvc)
        {
            // Each item is the floor object itself, shown through its ToString, and starts checked
            // when it is selected.
            var list = new CheckedListBox { CheckOnClick = true, Size = new Size(200, 160) };
            var floors = value as clSelectedFloors;
            if (floors != null)
                for (int i = 0; i < floors.Count; i++) list.Items.Add(floors[i], floors[i].IsSelected);
            return list;
        }

        protected override object Result(Control control, object value)
        {
            var floors = value as clSelectedFloors;
            // Anything that is not clSelectedFloors is returned as it was, since the list was left
            // empty for it.
            if (floors == null) return value;
            var list = (CheckedListBox)control;
            // A new collection of new floor objects keeps the original untouched; each floor keeps
            // its number and name and takes its selection from its box.
            var edited = new clSelectedFloors { SeperatorChar = floors.SeperatorChar };
            for (int i = 0; i < list.Items.Count; i++)
            {
                var floor = (clSelectedFloor)list.Items[i];
                edited.Add(new clSelectedFloor(floor.FloorNumber, floor.FloorName, list.GetItemChecked(i)));
            }
            return edited;
        }
    }

    /// <summary>Picks one of the machine's time zones from a list, with the world map showing the one selected.</summary>
    public class AlbedexTimezoneSelector : DropDownValueEditor
    {
        protected override Control CreateControl(object value, IWindowsFormsEditorService edSvc)
        {
            var panel = new Panel { Size = new Size(360, 340) };
            // The map is added after the Fill list so docking gives it the bottom strip first.
            var map = new UltraTimeZoneMap.UltraTimeZoneMap { Dock = DockStyle.Bottom, Width = 360 };
            var list = new ListBox { Dock = DockStyle.Fill, Name = "Zones", DisplayMember = "Id" };
            // The items are TimeZoneInfo objects, shown by their Id through DisplayMember.
            foreach (TimeZoneInfo zone in TimeZoneInfo.GetSystemTimeZones()) list.Items.Add(zone);
            list.SelectedIndexChanged += delegate
            {
                // The map takes its own time zone type, so each selection is wrapped in a new
                // Infragistics.Win.TimeZoneInfo.
                if (list.SelectedItem != null) map.SelectedTimeZone = new Infragistics.Win.TimeZoneInfo((TimeZoneInfo)list.SelectedItem);
            };
            list.DoubleClick += delegate { edSvc.CloseDropDown(); };
            // Enter closes the drop-down just as a double-click does, keeping the current
            // selection.
            list.KeyDown += (s, e) => { if (e.KeyCode == Keys.Return) edSvc.CloseDropDown(); };
            panel.Controls.Add(list);
            panel.Controls.Add(map);
            var current = value as TimeZoneInfo;
            // The match is by Id because the list holds the system's own zone objects; selecting
            // here raises SelectedIndexChanged, which sets the map before it is shown.
            if (current != null) list.SelectedItem = list.Items.Cast<TimeZoneInfo>().FirstOrDefault(z => z.Id == current.Id);
            return panel;
        }

        protected override object Result(Control control, object value)
        {
            // With nothing selected the old value is kept.
            return ((ListBox)control.Controls["Zones"]).SelectedItem ?? value;
        }
    }
}
