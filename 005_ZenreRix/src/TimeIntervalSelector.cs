/*
 * A borderless child form that edits one schedule interval: its start and stop time, its weekday
 * and holiday masks, and its description. Setting ALBEDEXScheduleInterval stores the object and
 * copies its fields into the ActiveX interval control, the check boxes and the text box. Clicking
 * OK writes those controls back into the same object and closes the form. The Closed handler then
 * closes the drop-down of the editor service held in m_wfes, so the caller must set that field
 * before the form can close.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using AxBribeVio;

namespace ZenreRix
{
    public partial class TimeIntervalSelector : Form
    {
        /// <summary>
        /// The Closed handler calls CloseDropDown on this, so it must be assigned before the form
        /// closes.
        /// </summary>
        public System.Windows.Forms.Design.IWindowsFormsEditorService m_wfes;
        /// <summary>
        /// Starts as a new interval, so OK has an object to fill even if the property is never set.
        /// If the setter stores null, OK only closes the form.
        /// </summary>
        AlbedexScheduleInterval m_MyInterval = new AlbedexScheduleInterval();

        public TimeIntervalSelector()
        {
            InitializeComponent();

            // With TopLevel false, the form can be placed inside another control instead of
            // opening as its own window.
            TopLevel = false;

        }

        /// <summary>
        /// Runs after the Close() call in the OK handler and ends the drop-down session.
        /// </summary>
        private void AlbedexTimezoneEditor_Closed(object sender, EventArgs e)
        {
            m_wfes.CloseDropDown();
        }

        private void btnOK_Click_1(object sender, EventArgs e)
        {
            if (m_MyInterval != null)
            {
                DateTime StartTime =  new DateTime();
                DateTime StopTime = new DateTime();
                short Index = 0;
                // Only interval 0 is read. UpdateUI keeps the ActiveX control at exactly one
                // interval, and the returned Index is not used.
                axAlbedexScheduleIntervals1.GetInterval(0, ref StartTime, ref StopTime, ref Index);

                m_MyInterval.StartTime = StartTime;
                m_MyInterval.StopTime = StopTime;

                // The mask is reset to None first, so a cleared box drops its bit instead of
                // leaving the old flag set.
                m_MyInterval.DOWMask = DaysMask.None;
                if (ultraCheckEditor1.Checked) m_MyInterval.DOWMask |= DaysMask.Monday;
                if (ultraCheckEditor2.Checked) m_MyInterval.DOWMask |= DaysMask.Tuesday;
                if (ultraCheckEditor3.Checked) m_MyInterval.DOWMask |= DaysMask.Wednesday;
                if (ultraCheckEditor4.Checked) m_MyInterval.DOWMask |= DaysMask.Thursday;
                if (ultraCheckEditor5.Checked) m_MyInterval.DOWMask |= DaysMask.Friday;
                if (ultraCheckEditor6.Checked) m_MyInterval.DOWMask |= DaysMask.Saturday;
                if (ultraCheckEditor7.Checked) m_MyInterval.DOWMask |= DaysMask.Sunday;

                m_MyInterval.HolidayMask = HolidaysMask.None;
                if (ultraCheckEditor8.Checked) m_MyInterval.HolidayMask |= HolidaysMask.Type1;
                if (ultraCheckEditor9.Checked) m_MyInterval.HolidayMask |= HolidaysMask.Type2;
                if (ultraCheckEditor10.Checked) m_MyInterval.HolidayMask |= HolidaysMask.Type3;
                if (ultraCheckEditor11.Checked) m_MyInterval.HolidayMask |= HolidaysMask.Type4;
                // Editors 12 to 15 map to Type8 down to Type5, matching their captions rather than
                // their numeric order.
                if (ultraCheckEditor12.Checked) m_MyInterval.HolidayMask |= HolidaysMask.Type8;
                if (ultraCheckEditor13.Checked) m_MyInterval.HolidayMask |= HolidaysMask.Type7;
                if (ultraCheckEditor14.Checked) m_MyInterval.HolidayMask |= HolidaysMask.Type6;
                if (ultraCheckEditor15.Checked) m_MyInterval.HolidayMask |= HolidaysMask.Type5;

                m_MyInterval.Description = ultraTextEditor1.Text;
                
            }
            Close();
        }

        /// <summary>
        /// The getter returns the same object the OK handler edits in place. The setter refreshes
        /// the controls at once.
        /// </summary>
        public AlbedexScheduleInterval ALBEDEXScheduleInterval
        {
            get
            {
                return m_MyInterval;
            }
            set
            {
                m_MyInterval = value;
                UpdateUI();
            }
        }


        private void TimeIntervalSelector_Load(object sender, EventArgs e)
        {
            Color.Blue.ToArgb();
            Color.Blue.ToArgb();
        }

        private void UpdateUI()
        {

            if (m_MyInterval != null)
            {
                // With exactly one interval, that interval is changed in place. With zero or
                // several, the control is cleared and one interval is added, so index 0 always
                // holds this interval.
                if (axAlbedexScheduleIntervals1.GetIntervalsCount() == 1)
                    axAlbedexScheduleIntervals1.ChangeInterval(0, m_MyInterval.StartTime, m_MyInterval.StopTime, 1);
                else
                {
                    axAlbedexScheduleIntervals1.RemoveAllIntervals();
                    axAlbedexScheduleIntervals1.AddInterval(m_MyInterval.StartTime, m_MyInterval.StopTime, 1);
                }   



                // A box is checked when its flag bit is set in the mask. For example, a DOWMask of
                // Monday|Friday checks only editors 1 and 5.
                ultraCheckEditor1.Checked = ((short)m_MyInterval.DOWMask & (short)DaysMask.Monday) > 0 ? true : false;
                ultraCheckEditor2.Checked = ((short)m_MyInterval.DOWMask & (short)DaysMask.Tuesday) > 0 ? true : false;
                ultraCheckEditor3.Checked = ((short)m_MyInterval.DOWMask & (short)DaysMask.Wednesday) > 0 ? true : false;
                ultraCheckEditor4.Checked = ((short)m_MyInterval.DOWMask & (short)DaysMask.Thursday) > 0 ? true : false;
                ultraCheckEditor5.Checked = ((short)m_MyInterval.DOWMask & (short)DaysMask.Friday) > 0 ? true : false;
                ultraCheckEditor6.Checked = ((short)m_MyInterval.DOWMask & (short)DaysMask.Saturday) > 0 ? true : false;
                ultraCheckEditor7.Checked = ((short)m_MyInterval.DOWMask & (short)DaysMask.Sunday) > 0 ? true : false;

                ultraCheckEditor8.Checked = ((short)m_MyInterval.HolidayMask & (short)HolidaysMask.Type1) > 0 ? true : false;
                ultraCheckEditor9.Checked = ((short)m_MyInterval.HolidayMask & (short)HolidaysMask.Type2) > 0 ? true : false;
                ultraCheckEditor10.Checked = ((short)m_MyInterval.HolidayMask & (short)HolidaysMask.Type3) > 0 ? true : false;
                ultraCheckEditor11.Checked = ((short)m_MyInterval.HolidayMask & (short)HolidaysMask.Type4) > 0 ? true : false;
                ultraCheckEditor12.Checked = ((short)m_MyInterval.HolidayMask & (short)HolidaysMask.Type8) > 0 ? true : false;
                ultraCheckEditor13.Checked = ((short)m_MyInterval.HolidayMask & (short)HolidaysMask.Type7) > 0 ? true : false;
                ultraCheckEditor14.Checked = ((short)m_MyInterval.HolidayMask & (short)HolidaysMask.Type6) > 0 ? true : false;
                ultraCheckEditor15.Checked = ((short)m_MyInterval.HolidayMask & (short)HolidaysMask.Type5) > 0 ? true : false;

                ultraTextEditor1.Text = m_MyInterval.Description;
            }
        }


    }
}
