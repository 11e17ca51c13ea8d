/*
 * Hosts a vertical track bar in a borderless, non-top-level form meant to be shown through an
 * editor service drop-down. Moving the slider copies its value into BarValue and the button
 * caption. Clicking the button closes the form, and the Closed handler then asks m_wfes to close
 * the drop-down, so m_wfes must be assigned before the form closes.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;
using Infragistics.Win.Misc;
using Infragistics.Win;

namespace ZenreRix
{
	/// <summary>
	/// Drop-down form with a vertical track bar for picking a contrast value.
	/// </summary>
	public class frmVerticalContrast : System.Windows.Forms.Form
	{
		public int BarValue;
		public System.Windows.Forms.Design.IWindowsFormsEditorService m_wfes;
		private Infragistics.Win.Misc.UltraGroupBox groupBox1;
		private Infragistics.Win.Misc.UltraGroupBox ultraGroupBox1;
		private Infragistics.Win.Misc.UltraButton btnTrack;
		public Infragistics.Win.UltraWinEditors.UltraTrackBar trackBar1;
			private System.ComponentModel.Container components;

		public frmVerticalContrast()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			// Setting TopLevel to false lets the form be embedded as a child control instead of
			// opening as a separate window.
			TopLevel = false;
			trackBar1.ViewStyle = TrackBarViewStyle.ReverseVertical;
			// BarValue is still 0 at this point, so the caption shows "0" in place of the
			// designer's "1".
			btnTrack.Text = BarValue.ToString();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
this.groupBox1 = new Infragistics.Win.Misc.UltraGroupBox();
this.ultraGroupBox1 = new Infragistics.Win.Misc.UltraGroupBox();
this.btnTrack = new Infragistics.Win.Misc.UltraButton();
this.trackBar1 = new Infragistics.Win.UltraWinEditors.UltraTrackBar();
((System.ComponentModel.ISupportInitialize)(this.groupBox1)).BeginInit();
this.groupBox1.SuspendLayout();
((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).BeginInit();
this.ultraGroupBox1.SuspendLayout();
((System.ComponentModel.ISupportInitialize)(this.trackBar1)).BeginInit();
this.SuspendLayout();
// 
// groupBox1
// 
this.groupBox1.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Rounded4;
this.groupBox1.Controls.Add(this.ultraGroupBox1);
this.groupBox1.Dock = System.Windows.Forms.DockStyle.Fill;
this.groupBox1.HeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.None;
this.groupBox1.Location = new System.Drawing.Point(0, 0);
this.groupBox1.Name = "groupBox1";
this.groupBox1.Size = new System.Drawing.Size(51, 255);
this.groupBox1.TabIndex = 0;
// 
// ultraGroupBox1
// 
this.ultraGroupBox1.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.Etched;
this.ultraGroupBox1.Controls.Add(this.btnTrack);
this.ultraGroupBox1.Controls.Add(this.trackBar1);
this.ultraGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill;
this.ultraGroupBox1.Location = new System.Drawing.Point(3, 0);
this.ultraGroupBox1.Name = "ultraGroupBox1";
this.ultraGroupBox1.Size = new System.Drawing.Size(45, 252);
this.ultraGroupBox1.TabIndex = 0;
// 
// btnTrack
// 
this.btnTrack.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
this.btnTrack.DialogResult = System.Windows.Forms.DialogResult.OK;
this.btnTrack.Location = new System.Drawing.Point(3, 219);
this.btnTrack.Name = "btnTrack";
this.btnTrack.Size = new System.Drawing.Size(39, 29);
this.btnTrack.TabIndex = 7;
this.btnTrack.Text = "1";
this.btnTrack.Click += new System.EventHandler(this.btnTrack_Click);
// 
// trackBar1
// 
this.trackBar1.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom);
this.trackBar1.Location = new System.Drawing.Point(8, 4);
this.trackBar1.MaxValue = 99;
this.trackBar1.Name = "trackBar1";
this.trackBar1.Orientation = System.Windows.Forms.Orientation.Vertical;
this.trackBar1.Size = new System.Drawing.Size(29, 213);
this.trackBar1.TabIndex = 6;
this.trackBar1.TickmarkSettingsMajor.Frequency = 5;
this.trackBar1.TickmarkSettingsMinor.Frequency = 1;
this.trackBar1.ValueChanged += new System.EventHandler(this.trackBar1_ValueChanged);
// 
// frmVerticalContrast
// 
this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
this.ClientSize = new System.Drawing.Size(51, 255);
this.ControlBox = false;
this.Controls.Add(this.groupBox1);
this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
this.MaximizeBox = false;
this.MinimizeBox = false;
this.Name = "frmVerticalContrast";
this.ShowInTaskbar = false;
this.Closed += new System.EventHandler(this.frmContrast_Closed);
((System.ComponentModel.ISupportInitialize)(this.groupBox1)).EndInit();
this.groupBox1.ResumeLayout(false);
((System.ComponentModel.ISupportInitialize)(this.ultraGroupBox1)).EndInit();
this.ultraGroupBox1.ResumeLayout(false);
this.ultraGroupBox1.PerformLayout();
((System.ComponentModel.ISupportInitialize)(this.trackBar1)).EndInit();
this.ResumeLayout(false);

		}
		#endregion
		private void trackBar1_ValueChanged(object sender, System.EventArgs e)
		{
			BarValue = trackBar1.Value;
			btnTrack.Text = BarValue.ToString();
		}

		private void btnTrack_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		private void frmContrast_Closed(object sender, System.EventArgs e)
		{
			m_wfes.CloseDropDown();
		}
	}
}
