/*
 * Opens each drop-down or modal value editor through TestEditorService on an STA thread, lets a
 * callback act as the user on the editor's control, and checks the value EditValue returns. Edit
 * ties these steps together, and Named finds a child control by name anywhere in the tree. The
 * tests cover text lines, IO links, floors and time zones, showing which editors return a new
 * object and which return the original on cancel. The last test checks the link converters that
 * format the same input and output values as text.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace ZenreRix.Tests
{
    public class PropertyEditorTests
    {
        /// <summary>
        /// controlCloses is false for the two list-only editors, whose control has no OK button to
        /// press.
        /// </summary>
        private static object Edit(System.Drawing.Design.UITypeEditor editor, object value, Action<Control> user, bool controlCloses = true)
        {
            object result = null;
            TestEditorService.OnSta(() => result = editor.EditValue(null, new TestEditorService(user, controlCloses), value));
            return result;
        }

        private static T Named<T>(Control root, string name) where T : Control
        {
            // Searches the whole control tree, and Single throws if the name is missing or
            // repeated.
            return (T)root.Controls.Find(name, true).Single();
        }

        [Fact]
        public void EntraGuardTextEditorsReturnTheEditedLines()
        {
            object text = Edit(new AlbedexEGTextEditor4(), "WELCOME", c =>
            {
                Named<TextBox>(c, "ctlText2").Text = "SECOND LINE";
                TestEditorService.Button(c, "OK").PerformClick();
            });
            // Each line of the four-line editor is padded to 20 characters. The first line holds
            // the starting value and the second the typed text, and the two empty lines add 40
            // spaces, 80 in all.
            Assert.Equal("WELCOME".PadRight(20) + "SECOND LINE".PadRight(20) + new string(' ', 40), text);
            // The seven-line and ten-line editors use 24-character lines, so they return 168 and
            // 240 characters even for empty input.
            Assert.Equal(7 * 24, ((string)Edit(new AlbedexEGTextEditor7(), "", c => TestEditorService.Button(c, "OK").PerformClick())).Length);
            Assert.Equal(10 * 24, ((string)Edit(new AlbedexEGTextEditor10(), "", c => TestEditorService.Button(c, "OK").PerformClick())).Length);
        }

        [Fact]
        public void InputAndOutputLinkEditorsReturnAnEditedCopyOrTheSameValue()
        {
            var inputs = new IO_InputsClass(0x01, false);
            var edited = (IO_InputsClass)Edit(new IOLinksInputClassEditor(), inputs, c =>
            {
                Named<CheckBox>(c, "chkInput3").Checked = true;
                TestEditorService.Button(c, "OK").PerformClick();
            });
            // Input n is bit n−1, so checking input 3 adds 0x04 to 0x01, giving 0x05.
            Assert.Equal(0x05, edited.MyValue);
            // The object passed in is unchanged, so OK returns an edited copy, while Cancel
            // returns the same instance.
            Assert.Equal(0x01, inputs.MyValue);
            Assert.Same(inputs, Edit(new IOLinksInputClassEditor(), inputs, c => TestEditorService.Button(c, "Cancel").PerformClick()));

            var outputs = new IO_OutputsClass(0x11);
            var editedOutputs = (IO_OutputsClass)Edit(new IOLinksOutputClassEditor(), outputs, c =>
            {
                Named<CheckBox>(c, "chkOutput2").Checked = true;
                TestEditorService.Button(c, "OK").PerformClick();
            });
            // Only the high nibble is checked: 0x10 already has output 1, and output 2 adds 0x20.
            Assert.Equal(0x30, editedOutputs.MyValue & 0xF0);
        }

        [Fact]
        public void FloorAndListEditorsReturnTheEditedEntries()
        {
            Assert.Equal("Lobby,Roof", Edit(new StringValuesEditor(), "Lobby", c =>
            {
                // The edited lines are split at line breaks and joined with commas.
                c.Controls["Lines"].Text = "Lobby\r\nRoof";
                TestEditorService.Button(c, "OK").PerformClick();
            }));

            var floors = (clFloors)Edit(new FloorsClassEditor(), new clFloors("G,1", ','), c =>
            {
                c.Controls["Lines"].Text = "G\r\n1\r\n2";
                TestEditorService.Button(c, "OK").PerformClick();
            });
            Assert.Equal("G,1,2", floors.FloorsString);

            // The selected-floor editor reports one-based floor numbers. With "1" selected,
            // unchecking item 0 and checking item 2 leaves "3".
            var selected = (clSelectedFloors)Edit(new SelectedFloorsClassEditor(), new clSelectedFloors("G,1,2", ',', "1"), c =>
            {
                var list = (CheckedListBox)c;
                list.SetItemChecked(0, false);
                list.SetItemChecked(2, true);
            }, false);
            Assert.Equal("3", selected.FloorSelections);

            // Floor numbers, not list positions, once a middle floor is gone.
            selected.Remove(selected[1]);
            selected.FloorSelections = "3";
            Assert.Equal(2, selected.Count);
            // Selection "3" matches the floor first numbered 3, now at index 1, not the third
            // position.
            Assert.True(selected[1].IsSelected);
        }

        [Fact]
        public void TimeZoneSelectorReturnsTheZonePickedAndMovesTheMap()
        {
            TimeZoneInfo start = TimeZoneInfo.Utc;
            // Needs a system zone with a base offset of +3 hours, and First throws if the machine
            // has none.
            TimeZoneInfo other = TimeZoneInfo.GetSystemTimeZones().First(z => z.BaseUtcOffset == TimeSpan.FromHours(3));
            UltraTimeZoneMap.UltraTimeZoneMap map = null;
            string shown = null;
            object picked = Edit(new AlbedexTimezoneSelector(), start, c =>
            {
                map = c.Controls.OfType<UltraTimeZoneMap.UltraTimeZoneMap>().Single();
                var list = (ListBox)c.Controls["Zones"];
                list.SelectedItem = list.Items.Cast<TimeZoneInfo>().First(z => z.Id == other.Id);
                // The list shows each zone by its Id.
                shown = list.GetItemText(list.SelectedItem);
            }, false);
            Assert.Equal(other.Id, ((TimeZoneInfo)picked).Id);
            Assert.Equal(other.Id, shown);
            // Picking a zone also moves the map to that zone's offset.
            Assert.Equal(TimeSpan.FromHours(3), map.SelectedTimeZone.UtcOffset);
        }

        [Fact]
        public void LinkConvertersWorkBothWays()
        {
            var inputs = new IOLinksInputsConverter();
            // 0x85 has bits 0, 2 and 7 set, which are inputs 1, 3 and 8, and true prints as "And".
            // Parsing "2, 4 (Or)" sets bits 1 and 3, giving 0x0A.
            Assert.Equal("1, 3, 8 (And)", inputs.ConvertTo(null, null, new IO_InputsClass(0x85, true), typeof(string)));
            var parsed = (IO_InputsClass)inputs.ConvertFrom(null, null, "2, 4 (Or)");
            Assert.Equal(0x0A, parsed.MyValue);
            Assert.False(parsed.MyInputCombo);
            // No inputs gives "None", and a new object defaults to Or.
            Assert.Equal("None (Or)", inputs.ConvertTo(null, null, new IO_InputsClass(), typeof(string)));

            var outputs = new IOLinksOutputsConverter();
            // The high nibble marks which outputs are linked and the low nibble their state, where
            // a set bit means Normal. 0x51 links outputs 1 and 3 with only output 1's bit set,
            // giving 1 Normal, 3 Active. All four linked with only output 1 Normal gives 0xF1.
            Assert.Equal("1 Normal, 3 Active", outputs.ConvertTo(null, null, new IO_OutputsClass(0x51), typeof(string)));
            Assert.Equal(0xF1, ((IO_OutputsClass)outputs.ConvertFrom(null, null, "1 Normal, 2 Active, 3 Active, 4 Active")).MyValue);
        }
    }
}
