/*
 * Tests the schedule-interval drop-down editor by standing in for the property grid's editor
 * service. The test's action runs against the hosted control once the editor's EditValue calls
 * DropDownControl, which shows the control in a throwaway form and then checks that the drop-down
 * was closed. Find and Button search nested controls, and OnSta runs each test on the STA thread
 * that WinForms needs.
 */
using System;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using ScheduleIntervals;
using Xunit;

namespace ZenreRix.Tests
{
    /// <summary>
    /// Plays the property grid's part for a drop-down editor: shows the control in a window, lets
    /// the test act on it, and returns when the control closes the drop-down.
    /// </summary>
    public class TestEditorService : IWindowsFormsEditorService, IServiceProvider
    {
        private readonly Action<Control> m_User;
        private readonly bool m_ControlCloses;
        /// <summary>
        /// Set only by CloseDropDown and checked after the action only when the control is expected
        /// to close itself.
        /// </summary>
        private bool m_Closed;

        /// <summary>controlCloses: the control closes the drop-down itself (a list is closed by the grid when focus leaves).</summary>
        public TestEditorService(Action<Control> user, bool controlCloses = true)
        {
            m_User = user;
            m_ControlCloses = controlCloses;
        }

        /// <summary>
        /// Returns this instance only for the editor-service type, so the editor gets null for any
        /// other service.
        /// </summary>
        public object GetService(Type serviceType) { return serviceType == typeof(IWindowsFormsEditorService) ? this : null; }

        public void CloseDropDown() { m_Closed = true; }

        public void DropDownControl(Control control)
        {
            using (var host = new Form())
            {
                host.Controls.Add(control);
                control.Show();
                host.Show();
                // Pumps pending window messages so the shown form and control are processed before
                // the test acts on them.
                Application.DoEvents();
                m_User(control);
                Application.DoEvents();
                // Detaching first keeps the form's disposal from also disposing the control, which
                // belongs to the editor.
                host.Controls.Remove(control);
            }
            if (m_ControlCloses) Assert.True(m_Closed, "the editor closed its drop-down");
        }

        /// <summary>
        /// Shows nothing and always reports None.
        /// </summary>
        public DialogResult ShowDialog(Form dialog) { return DialogResult.None; }

        public static T Find<T>(Control root) where T : Control
        {
            if (root is T) return (T)root;
            // Depth-first search that returns the first match in pre-order, or null when no
            // control matches.
            return root.Controls.Cast<Control>().Select(Find<T>).FirstOrDefault(c => c != null);
        }

        public static Button Button(Control root, string text)
        {
            if (root is Button && root.Text == text) return (Button)root;
            return root.Controls.Cast<Control>().Select(c => Button(c, text)).FirstOrDefault(c => c != null);
        }

        /// <summary>Runs a WinForms test on an STA thread.</summary>
        public static void OnSta(Action test)
        {
            Exception failure = null;
            // Exceptions are caught here because one thrown on this thread would not fail the
            // test; it is rethrown, wrapped, on the caller's thread.
            var thread = new Thread(() => { try { test(); } catch (Exception ex) { failure = ex; } });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            // Fails if the test has not finished within 60 seconds.
            Assert.True(thread.Join(60000));
            if (failure != null) throw new Exception("WinForms test failed", failure);
        }
    }

    public class TimeIntervalSelectorTests
    {
        [Fact]
        public void IntervalIsShownAndReadBackAfterTheControlChangesIt()
        {
            TestEditorService.OnSta(() =>
            {
                var interval = new AlbedexScheduleInterval
                {
                    Description = "Day shift",
                    StartTime = new DateTime(2000, 1, 1, 6, 0, 0),
                    StopTime = new DateTime(2000, 1, 1, 18, 0, 0),
                    DOWMask = DaysMask.Monday | DaysMask.Friday,
                    HolidayMask = HolidaysMask.Type2,
                };
                var service = new TestEditorService(selector =>
                {
                    var control = TestEditorService.Find<ScheduleIntervalsControl>(selector);
                    DateTime from = DateTime.MinValue, to = DateTime.MinValue;
                    short status = 0;
                    Assert.True(control.GetInterval(0, ref from, ref to, ref status));
                    Assert.Equal(interval.StartTime, from);
                    // Moves the interval to 08:00–17:00 (06:00 plus two hours, 18:00 minus one),
                    // the values asserted below.
                    Assert.True(control.ChangeInterval(0, from.AddHours(2), to.AddHours(-1), status));
                    TestEditorService.Button(selector, "OK").PerformClick();
                });

                var edited = (AlbedexScheduleInterval)new AlbedexTimeIntervalSelector().EditValue(null, service, interval);
                Assert.Equal(new DateTime(2000, 1, 1, 8, 0, 0), edited.StartTime);
                Assert.Equal(new DateTime(2000, 1, 1, 17, 0, 0), edited.StopTime);
                // The masks and description are not touched by the control and must survive the
                // edit unchanged.
                Assert.Equal(DaysMask.Monday | DaysMask.Friday, edited.DOWMask);
                Assert.Equal(HolidaysMask.Type2, edited.HolidayMask);
                Assert.Equal("Day shift", edited.Description);
            });
        }
    }
}
