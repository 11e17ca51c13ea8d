/*
 * Edits values through the property grid's in-place time-span and latitude/longitude controls and
 * checks what reaches the bound object. Each test appends a property row with a look that formats
 * it, points a control at that row, types characters into the editor and sends Return or Escape
 * through ProcessDialogKey. Return writes the typed value back into the object. Escape drops the
 * pending digits and leaves both object and control at the last committed value. The last test
 * shows each look's null string while the bound nullable value is empty.
 */
using System;
using System.Windows.Forms;
using RenbeTra.SmartFieldPackEditor;
using RenbeTra.SmartFieldPackEditor.Duration;
using RenbeTra.SmartFieldPackEditor.LatitudeLongitude;
using RenbeTra.SmartPropertyGrid;
using RenbeTra.SmartPropertyGrid.SpgSfpeAdapter;
using Xunit;
using PropertyGrid = RenbeTra.SmartPropertyGrid.PropertyGrid;

namespace RenbeTra.Tests
{
    public class Site
    {
        public TimeSpan Delay { get; set; }
        public decimal Latitude { get; set; }
        public decimal Longitude { get; set; }
    }

    /// <summary>The in-place controls, with their key handling reachable as the grid's window would reach it.</summary>
    public class TimeSpanCtrl : PropInPlaceTimeSpan
    {
        public void Key(Keys key) { ProcessDialogKey(key); }
    }

    public class LatLongCtrl : PropInPlaceLatLong
    {
        public void Key(Keys key) { ProcessDialogKey(key); }
    }

    public class InPlaceTests
    {
        /// <summary>
        /// Feeds the characters one at a time, as keystrokes, into whichever field the editor has
        /// selected.
        /// </summary>
        private static void Type(FieldPackEditor editor, string text)
        {
            foreach (char c in text) editor.TypeChar(c);
        }

        [Fact]
        public void TimeSpanEditCommitsIntoTheObjectAndEscapeReverts()
        {
            var site = new Site { Delay = new TimeSpan(0, 1, 30, 0) };
            using (var grid = new PropertyGrid())
            using (var ctrl = new TimeSpanCtrl())
            {
                // Custom format hh:mm:ss, a range from zero to twelve hours, and "none" as the
                // text for a missing value.
                var look = new PropertyTimeSpanLook(TimeSpanEditor.TimeSpanEditorFormat.CustomFormat, @"hh\:mm\:ss", TimeSpan.Zero, TimeSpan.FromHours(12), "none");
                PropertyEnumerator row = grid.AppendProperty("Delay", site, "Delay", look);
                Assert.Equal("01:30:00", look.DisplayString);

                ctrl.OwnerPropertyEnumerator = row;
                // Typing starts in the hours field, so "024500" fills hours, minutes and seconds
                // with two digits each, giving 02:45:00.
                ctrl.SelectFirstEditableField();
                Type(ctrl, "024500");
                ctrl.Key(Keys.Return);
                Assert.Equal(new TimeSpan(2, 45, 0), site.Delay);

                // Begins a second edit that Escape discards, so the object keeps 2:45 and the
                // control reverts to it as well.
                Type(ctrl, "05");
                ctrl.Key(Keys.Escape);
                Assert.Equal(new TimeSpan(2, 45, 0), site.Delay);
                Assert.Equal(new TimeSpan(2, 45, 0), ctrl.Value);
            }
        }

        [Fact]
        public void LatitudeAndLongitudeEditCommitsIntoTheObjectAndEscapeReverts()
        {
            var site = new Site { Latitude = 48.5m, Longitude = -2.25m };
            using (var form = new Form())
            using (var grid = new PropertyGrid())
            using (var ctrl = new LatLongCtrl())
            {
                var look = new PropertyLatLongLook(LatLongContent.LatitudeAndLongitude, 0, 0, "no latitude", "no longitude",
                    LatLongEditor.VisibleFieldsMode.DegreesMinutesSeconds);
                // Latitude is the row's main value and longitude is attached as a named sub-value,
                // so one row edits both.
                PropertyEnumerator row = grid.AppendProperty("Position", site, "Latitude", look);
                row.Property.AddValue(PropertyGridSubPropertyNames.LongitudeSubPropertyName, site, "Longitude");
                // -2.25 is shown as 002°15' W with three degree digits, and 48.5 as 48°30' N.
                Assert.Equal("48°30'00\" N 002°15'00\" W", look.DisplayString);

                ctrl.OwnerPropertyEnumerator = row;
                // The control is placed on a shown form and focused before any key is sent.
                form.Controls.Add(ctrl);
                form.Show();
                ctrl.Focus();
                ctrl.Key(Keys.Escape);
                // "45" replaces the degrees and keeps the 30 minutes, so 45 + 30/60 = 45.5;
                // longitude is left alone.
                Type(ctrl, "45");
                ctrl.Key(Keys.Return);
                Assert.Equal(45.5m, site.Latitude);
                Assert.Equal(-2.25m, site.Longitude);

                Type(ctrl, "10");
                ctrl.Key(Keys.Escape);
                Assert.Equal(45.5m, site.Latitude);
                Assert.Equal(45.5m, Convert.ToDecimal(ctrl.Latitude));
            }
        }

        [Fact]
        public void LooksShowNullStringsForMissingValues()
        {
            var holder = new Holder();
            using (var grid = new PropertyGrid())
            {
                // Long format with no custom string and a range up to TimeSpan.MaxValue.
                var span = new PropertyTimeSpanLook(TimeSpanEditor.TimeSpanEditorFormat.Long, "", TimeSpan.Zero, TimeSpan.MaxValue, "no delay");
                grid.AppendProperty("Delay", holder, "Delay", span);
                Assert.Equal("no delay", span.DisplayString);
                holder.Delay = new TimeSpan(3, 4, 5, 6);
                // Long format prints days before hours, so 3 days 4:05:06 becomes 03.04:05:06.
                Assert.Equal("03.04:05:06", span.DisplayString);

                var latitude = new PropertyLatLongLook(LatLongContent.Latitude, 2, 0, "no latitude", "", LatLongEditor.VisibleFieldsMode.Normal);
                grid.AppendProperty("Latitude", holder, "Latitude", latitude);
                Assert.Equal("no latitude", latitude.DisplayString);
                holder.Latitude = -33.8568m;
                // For -33.8568, 0.8568 × 60 = 51.408 minutes and 0.408 × 60 = 24.48 seconds. The
                // seconds are shown with two decimals, and the negative sign becomes S.
                Assert.Equal("33°51'24.48\" S", latitude.DisplayString);
            }
        }

        /// <summary>
        /// The properties are nullable, so the looks can be seen with no value at all.
        /// </summary>
        public class Holder
        {
            public TimeSpan? Delay { get; set; }
            public decimal? Latitude { get; set; }
        }
    }
}
