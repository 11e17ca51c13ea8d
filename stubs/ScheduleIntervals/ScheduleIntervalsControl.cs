// Stand-in for the schedule-intervals ActiveX control (CLSID 3C3FC767-2012-4ECE-9D47-4F15D735E9B2),
// an OCX that cannot be had here. It implements the control's interface from 011: it keeps a list
// of time intervals with a status each and a current selection, shows them in a list with two
// time pickers to edit the selected one, and raises the control's four events on every change.
// AxAlbedexScheduleIntervals (002) finds it by the CLSID in its Guid attribute where COM is missing.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using BribeVio;

namespace ScheduleIntervals
{
    [Guid("3C3FC767-2012-4ECE-9D47-4F15D735E9B2")]
    public class ScheduleIntervalsControl : UserControl, AlbedexScheduleIntervals
    {
        private class Interval
        {
            public DateTime From, To;
            public short Status;
        }

        private readonly List<Interval> m_Intervals = new List<Interval>();
        private readonly Dictionary<short, uint> m_StatusColors = new Dictionary<short, uint>();
        private readonly ListBox m_List = new ListBox { Dock = DockStyle.Fill, IntegralHeight = false };
        private readonly DateTimePicker m_From = new DateTimePicker { Format = DateTimePickerFormat.Time, ShowUpDown = true, Dock = DockStyle.Bottom };
        private readonly DateTimePicker m_To = new DateTimePicker { Format = DateTimePickerFormat.Time, ShowUpDown = true, Dock = DockStyle.Bottom };
        private bool m_Showing;

        public event _DAlbedexScheduleIntervalsEvents_OnAddIntervalEventHandler OnAddInterval;
        public event _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEventHandler OnRemoveInterval;
        public event _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEventHandler OnChangeInterval;
        public event _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEventHandler OnSelectionChanged;

        public ScheduleIntervalsControl()
        {
            Controls.Add(m_List);
            Controls.Add(m_From);
            Controls.Add(m_To);
            m_List.SelectedIndexChanged += delegate { if (!m_Showing) SetCurSel((short)m_List.SelectedIndex); };
            m_From.ValueChanged += delegate { EditSelected(); };
            m_To.ValueChanged += delegate { EditSelected(); };
        }

        public short GetIntervalsCount() { return (short)m_Intervals.Count; }

        public bool RemoveInterval(short index)
        {
            if (index < 0 || index >= m_Intervals.Count) return false;
            Interval removed = m_Intervals[index];
            m_Intervals.RemoveAt(index);
            Show();
            if (OnRemoveInterval != null) OnRemoveInterval(removed.From, removed.To);
            return true;
        }

        public void RemoveAllIntervals()
        {
            while (m_Intervals.Count > 0) RemoveInterval((short)(m_Intervals.Count - 1));
        }

        public short GetCurSel() { return (short)m_List.SelectedIndex; }

        public bool SetCurSel(short index)
        {
            if (index < -1 || index >= m_Intervals.Count) return false;
            m_Showing = true;
            m_List.SelectedIndex = index;
            if (index >= 0)
            {
                m_From.Value = Clamp(m_Intervals[index].From);
                m_To.Value = Clamp(m_Intervals[index].To);
            }
            m_Showing = false;
            if (OnSelectionChanged != null) OnSelectionChanged(index);
            return true;
        }

        public bool AddInterval(DateTime dateFrom, DateTime dateTo, short iStatus)
        {
            if (dateTo < dateFrom) return false;
            m_Intervals.Add(new Interval { From = dateFrom, To = dateTo, Status = iStatus });
            Show();
            if (OnAddInterval != null) OnAddInterval((short)(m_Intervals.Count - 1), dateFrom, dateTo);
            return true;
        }

        public bool ChangeInterval(short iIndex, DateTime dateFrom, DateTime dateTo, short iStatus)
        {
            if (iIndex < 0 || iIndex >= m_Intervals.Count || dateTo < dateFrom) return false;
            m_Intervals[iIndex] = new Interval { From = dateFrom, To = dateTo, Status = iStatus };
            Show();
            if (OnChangeInterval != null) OnChangeInterval(iIndex, dateFrom, dateTo);
            return true;
        }

        public bool GetInterval(short iIndex, ref DateTime dateFrom, ref DateTime dateTo, ref short iStatus)
        {
            if (iIndex < 0 || iIndex >= m_Intervals.Count) return false;
            dateFrom = m_Intervals[iIndex].From;
            dateTo = m_Intervals[iIndex].To;
            iStatus = m_Intervals[iIndex].Status;
            return true;
        }

        public bool SetIntervalStatus(short iIndex, short iStatus)
        {
            if (iIndex < 0 || iIndex >= m_Intervals.Count) return false;
            m_Intervals[iIndex].Status = iStatus;
            Show();
            return true;
        }

        public void SetStatusColor(short iStatus, uint color)
        {
            m_StatusColors[iStatus] = color;
            Show();
        }

        public void AboutBox()
        {
            MessageBox.Show("Schedule intervals (stand-in)");
        }

        /// <summary>The time pickers changed the selected interval's times.</summary>
        private void EditSelected()
        {
            int index = m_List.SelectedIndex;
            if (m_Showing || index < 0) return;
            Interval interval = m_Intervals[index];
            ChangeInterval((short)index, interval.From.Date + m_From.Value.TimeOfDay, interval.To.Date + m_To.Value.TimeOfDay, interval.Status);
        }

        private new void Show()
        {
            m_Showing = true;
            int selected = m_List.SelectedIndex;
            m_List.Items.Clear();
            foreach (Interval i in m_Intervals)
                m_List.Items.Add(string.Format("{0:HH:mm} - {1:HH:mm}  ({2})", i.From, i.To, i.Status));
            m_List.SelectedIndex = Math.Min(selected, m_List.Items.Count - 1);
            uint color;
            if (selected >= 0 && selected < m_Intervals.Count && m_StatusColors.TryGetValue(m_Intervals[selected].Status, out color))
                m_List.ForeColor = ColorTranslator.FromOle((int)color);
            m_Showing = false;
        }

        private static DateTime Clamp(DateTime value)
        {
            if (value < DateTimePicker.MinimumDateTime) return DateTimePicker.MinimumDateTime;
            return value > DateTimePicker.MaximumDateTime ? DateTimePicker.MaximumDateTime : value;
        }
    }
}
