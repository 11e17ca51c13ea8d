/*
 * Exercises single fields of the field-pack editor and the culture converter. Each field is placed
 * in a one-field Pack hosted by an Editor and then driven by calling its mouse and key handlers
 * directly. The year test goes through typing, ending an edit and changing the pack's limits,
 * showing that pack-level values flow down to the field.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using RenbeTra.SmartFieldPackEditor;
using RenbeTra.SmartFieldPackEditor.DateTimePack;
using Xunit;

namespace RenbeTra.Tests
{
    public class FieldTests
    {
        private class Pack : FieldPack
        {
            public Pack(Field field) : base("test") { AddField(field); }
        }

        private class Editor : FieldPackEditor
        {
            public Editor(FieldPack pack) { AddFieldPack(pack); }
        }

        /// <summary>
        /// Left button, one click, at (2,2): a point inside the field, so the release counts as
        /// being over it.
        /// </summary>
        private static readonly MouseEventArgs Mouse = new MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0);

        [Fact]
        public void ButtonClicksOnlyWhenReleasedOverIt()
        {
            var button = new ButtonField("Go");
            using (new Editor(new Pack(button)))
            {
                int clicks = 0;
                button.Clicked += delegate { clicks++; };
                button.OnMouseDown(Mouse);
                button.OnMouseUp(Mouse);
                Assert.Equal(1, clicks);

                button.OnMouseDown(Mouse);
                // Leaving between press and release cancels the click, so the count stays at one.
                button.OnMouseLeave(EventArgs.Empty);
                button.OnMouseUp(Mouse);
                Assert.Equal(1, clicks);
            }
        }

        [Fact]
        public void CheckboxTogglesByClickAndBySpace()
        {
            var box = new CheckboxField(false);
            using (new Editor(new Pack(box)))
            {
                box.OnMouseDown(Mouse);
                box.OnMouseUp(Mouse);
                Assert.True(box.Checked);
                Assert.True(box.IsValidChar(' '));
                bool outOfEdition;
                box.OnKeyPress(new KeyPressEventArgs(' '), out outOfEdition);
                Assert.False(box.Checked);
            }
        }

        [Fact]
        public void YearFieldExpandsTwoDigitYearsAndFollowsThePackLimits()
        {
            var pack = new DateTimeFieldPack("yyyy");
            using (new Editor(pack))
            {
                var year = (YearField)pack.Fields.Single();
                pack.MinValue = new DateTime(1950, 1, 1);
                pack.MaxValue = new DateTime(2090, 12, 31);
                // Setting the pack's date limits narrows the year field to the years of those
                // dates.
                Assert.Equal(1950, year.MinValue);
                Assert.Equal(2090, year.MaxValue);
                pack.Value = new DateTime(2000, 6, 15);

                bool outOfEdition;
                year.OnKeyPress(new KeyPressEventArgs('2'), out outOfEdition);
                year.OnKeyPress(new KeyPressEventArgs('9'), out outOfEdition);
                Assert.Equal("29", year.Text);
                // Ending the edit turns the two typed digits into a full year and writes it to the
                // pack.
                year.EndEdition();
                int max = CultureInfo.CurrentCulture.Calendar.TwoDigitYearMax;
                // Mirrors the calendar's two-digit rule. With TwoDigitYearMax 2049, 29 ≤ 49 gives
                // 20*100+29 = 2029; with 2020, 29 > 20 gives 19*100+29 = 1929.
                int expected = (max / 100 - (29 > max % 100 ? 1 : 0)) * 100 + 29;
                Assert.Equal(expected, ((DateTime)pack.Value).Year);
                // After the edit, the text is padded back to the format's four characters.
                Assert.Equal("yyyy".Length, year.Text.Length);

                pack.MaxValue = new DateTime(2010, 12, 31);
                // A later limit change still reaches the field, so the link lasts beyond the first
                // assignment.
                Assert.Equal(2010, year.MaxValue);
            }
        }

        [Fact]
        public void CultureListHoldsOnlySpecificCultures()
        {
            var cultures = new CultureInfoConverter().GetStandardValues(null).Cast<CultureInfo>().ToList();
            Assert.NotEmpty(cultures);
            // Neutral cultures, which name only a language, are excluded, so only region-specific
            // ones appear.
            Assert.DoesNotContain(cultures, c => c.IsNeutralCulture);
            Assert.Contains(cultures, c => c.Name == "en-US");
        }
    }
}
