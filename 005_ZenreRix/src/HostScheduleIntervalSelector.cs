/*
 * Setting the interval pushes its start and stop times into the ActiveX interval control, which
 * ends up holding that interval alone, ticks one box per weekday set in its mask, and fills in its
 * description. OK reads interval 0 back from the control, rebuilds the mask from the seven boxes,
 * copies the text into the same object, and closes the form. Closing then calls CloseDropDown on
 * m_wfes, so that field must be set before the form can close.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;

namespace ZenreRix
{
    /// <summary>
    /// Drop-down form for one schedule interval; OK writes the control values back into the
    /// AlbedexScheduleInterval it was given.
    /// </summary>
    public class HostScheduleIntervalSelector : Form
    {
        /// <summary>
        /// Set by the caller; the Closed handler dereferences it with no null check.
        /// </summary>
        public IWindowsFormsEditorService m_wfes;

        private System.ComponentModel.IContainer components = null;
        private UltraGroupBox ultraGroupBox1;
        private UltraCheckEditor ultraCheckEditor7;
        private UltraCheckEditor ultraCheckEditor6;
        private UltraCheckEditor ultraCheckEditor5;
        private UltraCheckEditor ultraCheckEditor4;
        private UltraCheckEditor ultraCheckEditor3;
        private UltraCheckEditor ultraCheckEditor2;
        private UltraCheckEditor ultraCheckEditor1;
        private UltraButton btnOK;
        private UltraExpandableGroupBox ultraExpandableGroupBox1;
        private UltraExpandableGroupBoxPanel ultraExpandableGroupBoxPanel1;
        private UltraTextEditor ultraTextEditor1;
        private UltraLabel ultraLabel1;
        private AxBribeVio.AxAlbedexScheduleIntervals axAlbedexScheduleIntervals1;

        public HostScheduleIntervalSelector()
        {
            InitializeComponent();
            // Lets the form be hosted as a child control rather than as its own window.
            this.TopLevel = false;
        }

        /// <summary>
        /// The ActiveX control is disposed even when disposing is false, and nulled so a second
        /// call skips it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (this.axAlbedexScheduleIntervals1 != null)
            {
                this.axAlbedexScheduleIntervals1.Dispose();
                this.axAlbedexScheduleIntervals1 = null;
            }

            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Starts as a fresh instance so the form works before the setter is used; if it is set to
        /// null, UpdateUI and OK leave it untouched.
        /// </summary>
        AlbedexScheduleInterval m_MyInterval = new AlbedexScheduleInterval();
        public AlbedexScheduleInterval ALBEDEXScheduleInterval
        {
            get { return m_MyInterval; }
            set { m_MyInterval = value; UpdateUI(); }
        }

        void AlbedexTimezoneEditor_Closed(object sender, System.EventArgs e)
        {
            m_wfes.CloseDropDown();
        }


        /// <summary>
        /// Only interval 0 is read, and the returned index is discarded. The mask is reset to None
        /// before the OR steps so that unchecked days are cleared; for example, Monday and Friday
        /// ticked gives Monday | Friday. The form closes even when there is no interval.
        /// </summary>
        private void btnOK_Click_1(object sender, System.EventArgs e)
        {
            if (m_MyInterval != null)
            {
                DateTime StartDT = new DateTime();
                DateTime StopDT = new DateTime();
                short Index = 0;
                axAlbedexScheduleIntervals1.GetInterval(0, ref StartDT, ref StopDT, ref Index);

                m_MyInterval.StartTime = StartDT;
                m_MyInterval.StopTime = StopDT;
                m_MyInterval.DOWMask = DaysMask.None;

                if (this.ultraCheckEditor1.Checked)
                    m_MyInterval.DOWMask |= DaysMask.Monday;
                if (this.ultraCheckEditor2.Checked)
                    m_MyInterval.DOWMask |= DaysMask.Tuesday;
                if (this.ultraCheckEditor3.Checked)
                    m_MyInterval.DOWMask |= DaysMask.Wednesday;
                if (this.ultraCheckEditor4.Checked)
                    m_MyInterval.DOWMask |= DaysMask.Thursday;
                if (this.ultraCheckEditor5.Checked)
                    m_MyInterval.DOWMask |= DaysMask.Friday;
                if (this.ultraCheckEditor6.Checked)
                    m_MyInterval.DOWMask |= DaysMask.Saturday;
                if (this.ultraCheckEditor7.Checked)
                    m_MyInterval.DOWMask |= DaysMask.Sunday;
                m_MyInterval.Description = this.ultraTextEditor1.Text;
            }
            Close();
        }

        private void TimeIntervalSelector_Load(object sender, System.EventArgs e)
        {
            Color.Blue.ToArgb();
            Color.Blue.ToArgb();
        }

        private void UpdateUI()
        {
            if (m_MyInterval != null)
            {
                // Reuses the single existing slot or clears and re-adds it, so the control always
                // holds exactly one interval, at index 0, which is where OK reads it.
                if (axAlbedexScheduleIntervals1.GetIntervalsCount() == 1)
                    axAlbedexScheduleIntervals1.ChangeInterval(0, m_MyInterval.StartTime, m_MyInterval.StopTime, 1);
                else
                {
                    axAlbedexScheduleIntervals1.RemoveAllIntervals();
                    axAlbedexScheduleIntervals1.AddInterval(m_MyInterval.StartTime, m_MyInterval.StopTime, 1);
                } 
                // A box is ticked when its day's bit is set; a mask of Monday | Friday ticks only
                // the Monday and Friday boxes.
                this.ultraCheckEditor1.Checked = ((((int)m_MyInterval.DOWMask) & (int)DaysMask.Monday) > 0);
                this.ultraCheckEditor2.Checked = ((((int)m_MyInterval.DOWMask) & (int)DaysMask.Tuesday) > 0);
                this.ultraCheckEditor3.Checked = ((((int)m_MyInterval.DOWMask) & (int)DaysMask.Wednesday) > 0);
                this.ultraCheckEditor4.Checked = ((((int)m_MyInterval.DOWMask) & (int)DaysMask.Thursday) > 0);
                this.ultraCheckEditor5.Checked = ((((int)m_MyInterval.DOWMask) & (int)DaysMask.Friday) > 0);
                this.ultraCheckEditor6.Checked = ((((int)m_MyInterval.DOWMask) & (int)DaysMask.Saturday) > 0);
                this.ultraCheckEditor7.Checked = ((((int)m_MyInterval.DOWMask) & (int)DaysMask.Sunday) > 0);
 
                this.ultraTextEditor1.Text = m_MyInterval.Description; 
            }
        }

        /// <summary>
        /// The ActiveX state is loaded from the resources of the TimeIntervalSelector type, and the
        /// Closed event is wired here to the handler that closes the drop-down.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TimeIntervalSelector));
            this.ultraGroupBox1 = new UltraGroupBox();
            this.axAlbedexScheduleIntervals1 = new AxBribeVio.AxAlbedexScheduleIntervals();
            this.ultraTextEditor1 = new UltraTextEditor();
            this.ultraLabel1 = new UltraLabel();
            this.ultraExpandableGroupBox1 = new UltraExpandableGroupBox();
            this.ultraExpandableGroupBoxPanel1 = new UltraExpandableGroupBoxPanel();
            this.ultraCheckEditor2 = new UltraCheckEditor();
            this.ultraCheckEditor1 = new UltraCheckEditor();
            this.ultraCheckEditor3 = new UltraCheckEditor();
            this.ultraCheckEditor4 = new UltraCheckEditor();
            this.ultraCheckEditor7 = new UltraCheckEditor();
            this.ultraCheckEditor5 = new UltraCheckEditor();
            this.ultraCheckEditor6 = new UltraCheckEditor();
            this.btnOK = new UltraButton();
            ((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).BeginInit();
            this.ultraGroupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.axAlbedexScheduleIntervals1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraTextEditor1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraExpandableGroupBox1)).BeginInit();
            this.ultraExpandableGroupBox1.SuspendLayout();
            this.ultraExpandableGroupBoxPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // ultraGroupBox1
            // 
            this.ultraGroupBox1.Controls.Add(this.axAlbedexScheduleIntervals1);
            this.ultraGroupBox1.Controls.Add(this.ultraTextEditor1);
            this.ultraGroupBox1.Controls.Add(this.ultraLabel1);
            this.ultraGroupBox1.Controls.Add(this.ultraExpandableGroupBox1);
            this.ultraGroupBox1.Controls.Add(this.btnOK);
            this.ultraGroupBox1.Dock = DockStyle.Fill;
            this.ultraGroupBox1.Location = new Point(0, 0);
            this.ultraGroupBox1.Name = "ultraGroupBox1";
            this.ultraGroupBox1.Size = new Size(257, 473);
            this.ultraGroupBox1.TabIndex = 1;
            // 
            // axAlbedexScheduleIntervals1
            // 
            this.axAlbedexScheduleIntervals1.Enabled = true;
            this.axAlbedexScheduleIntervals1.Location = new Point(9, 57);
            this.axAlbedexScheduleIntervals1.Name = "axAlbedexScheduleIntervals1";
            this.axAlbedexScheduleIntervals1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axAlbedexScheduleIntervals1.OcxState")));
            this.axAlbedexScheduleIntervals1.Size = new Size(118, 370);
            this.axAlbedexScheduleIntervals1.TabIndex = 27;
            // 
            // ultraTextEditor1
            // 
            this.ultraTextEditor1.Location = new Point(6, 30);
            this.ultraTextEditor1.Name = "ultraTextEditor1";
            this.ultraTextEditor1.Size = new Size(245, 21);
            this.ultraTextEditor1.TabIndex = 26;
            this.ultraTextEditor1.Text = "New Interval";
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Location = new Point(6, 6);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new Size(236, 22);
            this.ultraLabel1.TabIndex = 25;
            this.ultraLabel1.Text = "Description";
            // 
            // ultraExpandableGroupBox1
            // 
            this.ultraExpandableGroupBox1.Controls.Add(this.ultraExpandableGroupBoxPanel1);
            this.ultraExpandableGroupBox1.ExpandedSize = new Size(118, 176);
            this.ultraExpandableGroupBox1.Location = new Point(133, 57);
            this.ultraExpandableGroupBox1.Name = "ultraExpandableGroupBox1";
            this.ultraExpandableGroupBox1.Size = new Size(118, 176);
            this.ultraExpandableGroupBox1.TabIndex = 23;
            this.ultraExpandableGroupBox1.Text = "Week Day";
            // 
            // ultraExpandableGroupBoxPanel1
            // 
            this.ultraExpandableGroupBoxPanel1.Controls.Add(this.ultraCheckEditor2);
            this.ultraExpandableGroupBoxPanel1.Controls.Add(this.ultraCheckEditor1);
            this.ultraExpandableGroupBoxPanel1.Controls.Add(this.ultraCheckEditor3);
            this.ultraExpandableGroupBoxPanel1.Controls.Add(this.ultraCheckEditor4);
            this.ultraExpandableGroupBoxPanel1.Controls.Add(this.ultraCheckEditor7);
            this.ultraExpandableGroupBoxPanel1.Controls.Add(this.ultraCheckEditor5);
            this.ultraExpandableGroupBoxPanel1.Controls.Add(this.ultraCheckEditor6);
            this.ultraExpandableGroupBoxPanel1.Dock = DockStyle.Fill;
            this.ultraExpandableGroupBoxPanel1.Location = new Point(3, 19);
            this.ultraExpandableGroupBoxPanel1.Name = "ultraExpandableGroupBoxPanel1";
            this.ultraExpandableGroupBoxPanel1.Size = new Size(112, 154);
            this.ultraExpandableGroupBoxPanel1.TabIndex = 0;
            // 
            // ultraCheckEditor2
            // 
            this.ultraCheckEditor2.Location = new Point(6, 26);
            this.ultraCheckEditor2.Name = "ultraCheckEditor2";
            this.ultraCheckEditor2.Size = new Size(100, 20);
            this.ultraCheckEditor2.TabIndex = 8;
            this.ultraCheckEditor2.Text = "Tuesday";
            // 
            // ultraCheckEditor1
            // 
            this.ultraCheckEditor1.Location = new Point(6, 6);
            this.ultraCheckEditor1.Name = "ultraCheckEditor1";
            this.ultraCheckEditor1.Size = new Size(100, 20);
            this.ultraCheckEditor1.TabIndex = 7;
            this.ultraCheckEditor1.Text = "Monday";
            // 
            // ultraCheckEditor3
            // 
            this.ultraCheckEditor3.Location = new Point(6, 46);
            this.ultraCheckEditor3.Name = "ultraCheckEditor3";
            this.ultraCheckEditor3.Size = new Size(100, 20);
            this.ultraCheckEditor3.TabIndex = 5;
            this.ultraCheckEditor3.Text = "Wednesday";
            // 
            // ultraCheckEditor4
            // 
            this.ultraCheckEditor4.Location = new Point(6, 66);
            this.ultraCheckEditor4.Name = "ultraCheckEditor4";
            this.ultraCheckEditor4.Size = new Size(100, 20);
            this.ultraCheckEditor4.TabIndex = 6;
            this.ultraCheckEditor4.Text = "Thursday";
            // 
            // ultraCheckEditor7
            // 
            this.ultraCheckEditor7.Location = new Point(6, 126);
            this.ultraCheckEditor7.Name = "ultraCheckEditor7";
            this.ultraCheckEditor7.Size = new Size(100, 20);
            this.ultraCheckEditor7.TabIndex = 9;
            this.ultraCheckEditor7.Text = "Sunday";
            // 
            // ultraCheckEditor5
            // 
            this.ultraCheckEditor5.Location = new Point(6, 86);
            this.ultraCheckEditor5.Name = "ultraCheckEditor5";
            this.ultraCheckEditor5.Size = new Size(100, 20);
            this.ultraCheckEditor5.TabIndex = 11;
            this.ultraCheckEditor5.Text = "Friday";
            // 
            // ultraCheckEditor6
            // 
            this.ultraCheckEditor6.Location = new Point(6, 106);
            this.ultraCheckEditor6.Name = "ultraCheckEditor6";
            this.ultraCheckEditor6.Size = new Size(100, 20);
            this.ultraCheckEditor6.TabIndex = 12;
            this.ultraCheckEditor6.Text = "Saturday";
            // 
            // btnOK
            // 
            this.btnOK.Location = new Point(9, 433);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new Size(242, 34);
            this.btnOK.TabIndex = 4;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click_1);
            // 
            // TimeIntervalSelector
            // 
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.ClientSize = new Size(257, 473);
            this.ControlBox = false;
            this.Controls.Add(this.ultraGroupBox1);
            this.FormBorderStyle = FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TimeIntervalSelector";
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.TimeIntervalSelector_Load);
            this.Closed += new System.EventHandler(this.AlbedexTimezoneEditor_Closed);
            ((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).EndInit();
            this.ultraGroupBox1.ResumeLayout(false);
            this.ultraGroupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.axAlbedexScheduleIntervals1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraTextEditor1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ultraExpandableGroupBox1)).EndInit();
            this.ultraExpandableGroupBox1.ResumeLayout(false);
            this.ultraExpandableGroupBoxPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }      
}
