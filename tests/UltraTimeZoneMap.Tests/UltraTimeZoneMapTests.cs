/*
 * Renders the time-zone map control on a real form and checks two effects by reading pixels. OnSta
 * hosts a 360-wide map on a shown form on an STA thread, hands it to the test, and rethrows any
 * failure on the calling thread. Selecting a zone shifts the drawing horizontally by an amount
 * derived from its UTC offset. The land and sea colour properties repaint the map.
 */
using System;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using Xunit;
using Map = UltraTimeZoneMap.UltraTimeZoneMap;

namespace UltraTimeZoneMap.Tests
{
    public class UltraTimeZoneMapTests
    {
        private static void OnSta(Action<Map> test)
        {
            Exception failure = null;
            var thread = new Thread(() =>
            {
                try
                {
                    using (var form = new Form { ClientSize = new Size(400, 300) })
                    {
                        var map = new Map { Width = 360 };
                        form.Controls.Add(map);
                        form.Show();
                        test(map);
                    }
                }
                catch (Exception ex) { failure = ex; }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            Assert.True(thread.Join(60000));
            if (failure != null) throw new Exception("map test failed", failure);
        }

        private static Infragistics.Win.TimeZoneInfo Zone(int hours)
        {
            // Wraps a custom system zone where only the base offset matters here; the id and names
            // are just "T" plus the hours.
            return new Infragistics.Win.TimeZoneInfo(System.TimeZoneInfo.CreateCustomTimeZone("T" + hours, TimeSpan.FromHours(hours), "T" + hours, "T" + hours));
        }

        private static Bitmap Draw(Map map)
        {
            var bitmap = new Bitmap(map.Width, map.Height);
            // DrawToBitmap paints the control off-screen, so pixels can be compared without
            // capturing the screen.
            map.DrawToBitmap(bitmap, new Rectangle(Point.Empty, map.Size));
            return bitmap;
        }

        private static int Count(Bitmap bitmap, Color color)
        {
            int n = 0;
            for (int x = 0; x < bitmap.Width; x++)
                for (int y = 0; y < bitmap.Height; y++)
                    if (bitmap.GetPixel(x, y).ToArgb() == color.ToArgb()) n++;
            return n;
        }

        [Fact]
        public void SelectingAZoneMovesTheMapByItsOffset()
        {
            OnSta(map =>
            {
                // Lets layout and the first paint complete so that MapAreaSize has its final
                // width.
                Application.DoEvents();
                int width = map.MapAreaSize.Width;
                Assert.True(width > 300);
                map.SelectedTimeZone = Zone(3);
                // The offset in minutes is multiplied by the fixed ratio and the map width, then
                // truncated. At width 360, 180 × 17.3 / 24901.55 × 360 ≈ 45.02, which gives 45.
                Assert.Equal((int)(180 * 17.3f / 24901.55f * width), map.pixelOffset);
                Bitmap east = Draw(map);
                map.SelectedTimeZone = Zone(-5);
                // The −300 minutes of UTC−5 give ≈ −75.03, which truncates towards zero to −75.
                Assert.Equal((int)(-300 * 17.3f / 24901.55f * width), map.pixelOffset);
                Bitmap west = Draw(map);
                // The same map, drawn shifted: a column of one shows up moved in the other.
                int shift = (int)(180 * 17.3f / 24901.55f * width) - (int)(-300 * 17.3f / 24901.55f * width);
                // At width 360 the shift is 45 − (−75) = 120, so column 100 of the west drawing is
                // matched against column 220 of the east one.
                int x = 100;
                // Checks every seventh row, keeping ten pixels clear of the top and bottom edges.
                for (int y = 10; y < map.Height - 10; y += 7)
                    Assert.Equal(west.GetPixel(x, y), east.GetPixel(x + shift, y));
            });
        }

        [Fact]
        public void LandAndSeaColoursRecolourTheMap()
        {
            OnSta(map =>
            {
                Bitmap plain = Draw(map);
                Assert.True(Count(plain, Color.FromArgb(0, 128, 0)) > 0);
                map.LandColor = Color.Red;
                map.SeaColor = Color.White;
                Bitmap recoloured = Draw(map);
                Assert.Equal(0, Count(recoloured, Color.FromArgb(0, 128, 0)));
                Assert.Equal(0, Count(recoloured, Color.FromArgb(0, 0, 128)));
                // Equal counts show that every pixel of the default land green became red, with
                // none lost or added.
                Assert.Equal(Count(plain, Color.FromArgb(0, 128, 0)), Count(recoloured, Color.Red));
            });
        }
    }
}
