/*
 * Lets a user edit one string as four fixed-width lines of 20 characters inside a drop-down editor
 * service. The constructor only stores the text, and Load splits it into the four text boxes. OK
 * joins the boxes back into EGString before closing, while Cancel closes without rebuilding it.
 * Any close calls CloseDropDown on m_wfes, so that field must be set before the form closes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Infragistics.Win.UltraWinEditors;

namespace ZenreRix
{
	public class EGStringEditor4X20 : Form
	{
		private IContainer components;

		private Infragistics.Win.Misc.UltraButton ultraButton2;

		private Infragistics.Win.Misc.UltraButton ultraButton1;

		private UltraTextEditor ctlText3;

		private UltraTextEditor ctlText4;

		private UltraTextEditor ctlText1;

		private UltraTextEditor ctlText2;

		private Infragistics.Win.Misc.UltraLabel ultraLabel1;

		private Infragistics.Win.Misc.UltraLabel ultraLabel2;

		private Infragistics.Win.Misc.UltraLabel ultraLabel3;

		private Infragistics.Win.Misc.UltraLabel ultraLabel4;

		private string m_EGStringRaw = "                                                                                                                                                                                                                                                ";

		private string[] m_Strings = new string[4];

		public IWindowsFormsEditorService m_wfes;

		/// <summary>
		/// Setting this splits the value into the text boxes at once, so the controls must already
		/// exist.
		/// </summary>
		public string EGString
		{
			get
			{
				return m_EGStringRaw;
			}
			set
			{
				m_EGStringRaw = value;
				ParseString();
			}
		}

		public EGStringEditor4X20(string sText)
		{
			InitializeComponent();
			TopLevel = false;
			m_EGStringRaw = sText;
		}

		private void ParseString()
		{
			if (m_EGStringRaw.Length < 80)
			{
				m_EGStringRaw = string.Format("{0,-80}", m_EGStringRaw);
			}
			for (int i = 0; i < 4; i++)
			{
				m_Strings[i] = m_EGStringRaw.Substring(i * 20, 20);
			}
			ctlText1.Text = m_Strings[0];
			ctlText2.Text = m_Strings[1];
			ctlText3.Text = m_Strings[2];
			ctlText4.Text = m_Strings[3];
		}

		/// <summary>
		/// Each box is right-padded to 20, and with MaxLength 20 on every box the result is exactly
		/// 80 characters.
		/// </summary>
		private void ConcatenateString()
		{
			m_Strings[0] = ctlText1.Text;
			m_Strings[1] = ctlText2.Text;
			m_Strings[2] = ctlText3.Text;
			m_Strings[3] = ctlText4.Text;
			m_EGStringRaw = "";
			for (int i = 0; i < 4; i++)
			{
				if (m_Strings[i].Length < 20)
				{
					m_Strings[i] = string.Format("{0,-20}", m_Strings[i]);
				}
				m_EGStringRaw += m_Strings[i];
			}
		}

		private void ultraButton1_Click(object sender, EventArgs e)
		{
			ConcatenateString();
			Close();
		}

		private void ultraButton2_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void EGStringEditor4X20_FormClosed(object sender, FormClosedEventArgs e)
		{
			m_wfes.CloseDropDown();
		}

		private void EGStringEditor4X20_Load(object sender, EventArgs e)
		{
			ParseString();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			ultraButton2 = new Infragistics.Win.Misc.UltraButton();
			ultraButton1 = new Infragistics.Win.Misc.UltraButton();
			ctlText3 = new UltraTextEditor();
			ctlText4 = new UltraTextEditor();
			ctlText1 = new UltraTextEditor();
			ctlText2 = new UltraTextEditor();
			ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
			ultraLabel2 = new Infragistics.Win.Misc.UltraLabel();
			ultraLabel3 = new Infragistics.Win.Misc.UltraLabel();
			ultraLabel4 = new Infragistics.Win.Misc.UltraLabel();
			((ISupportInitialize)ctlText3).BeginInit();
			((ISupportInitialize)ctlText4).BeginInit();
			((ISupportInitialize)ctlText1).BeginInit();
			((ISupportInitialize)ctlText2).BeginInit();
			SuspendLayout();
			ultraButton2.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			ultraButton2.DialogResult = DialogResult.Cancel;
			ultraButton2.Location = new Point(33, 103);
			ultraButton2.Name = "ultraButton2";
			ultraButton2.Size = new Size(75, 23);
			ultraButton2.TabIndex = 5;
			ultraButton2.Text = "Cancel";
			ultraButton2.Click += new EventHandler(ultraButton2_Click);
			ultraButton1.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			ultraButton1.DialogResult = DialogResult.OK;
			ultraButton1.Location = new Point(135, 103);
			ultraButton1.Name = "ultraButton1";
			ultraButton1.Size = new Size(75, 23);
			ultraButton1.TabIndex = 4;
			ultraButton1.Text = "OK";
			ultraButton1.Click += new EventHandler(ultraButton1_Click);
			ctlText3.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
			ctlText3.Location = new Point(33, 54);
			ctlText3.MaxLength = 20;
			ctlText3.Name = "ctlText3";
			ctlText3.Size = new Size(175, 21);
			ctlText3.TabIndex = 2;
			ctlText4.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
			ctlText4.Location = new Point(33, 75);
			ctlText4.MaxLength = 20;
			ctlText4.Name = "ctlText4";
			ctlText4.Size = new Size(175, 21);
			ctlText4.TabIndex = 3;
			ctlText1.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
			ctlText1.Location = new Point(33, 12);
			ctlText1.MaxLength = 20;
			ctlText1.Name = "ctlText1";
			ctlText1.Size = new Size(175, 21);
			ctlText1.TabIndex = 0;
			ctlText2.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
			ctlText2.Location = new Point(33, 33);
			ctlText2.MaxLength = 20;
			ctlText2.Name = "ctlText2";
			ctlText2.Size = new Size(175, 21);
			ctlText2.TabIndex = 1;
			ultraLabel1.AutoSize = true;
			ultraLabel1.Location = new Point(10, 15);
			ultraLabel1.Name = "ultraLabel1";
			ultraLabel1.Size = new Size(10, 14);
			ultraLabel1.TabIndex = 37;
			ultraLabel1.Text = "1";
			ultraLabel2.AutoSize = true;
			ultraLabel2.Location = new Point(10, 36);
			ultraLabel2.Name = "ultraLabel2";
			ultraLabel2.Size = new Size(10, 14);
			ultraLabel2.TabIndex = 38;
			ultraLabel2.Text = "2";
			ultraLabel3.AutoSize = true;
			ultraLabel3.Location = new Point(10, 57);
			ultraLabel3.Name = "ultraLabel3";
			ultraLabel3.Size = new Size(10, 14);
			ultraLabel3.TabIndex = 39;
			ultraLabel3.Text = "3";
			ultraLabel4.AutoSize = true;
			ultraLabel4.Location = new Point(10, 78);
			ultraLabel4.Name = "ultraLabel4";
			ultraLabel4.Size = new Size(10, 14);
			ultraLabel4.TabIndex = 40;
			ultraLabel4.Text = "4";
			AcceptButton = ultraButton1;
			AutoScaleDimensions = new SizeF(6f, 13f);
			AutoScaleMode = AutoScaleMode.Font;
			CancelButton = ultraButton2;
			ClientSize = new Size(222, 138);
			ControlBox = false;
			Controls.Add(ultraLabel4);
			Controls.Add(ultraLabel3);
			Controls.Add(ultraLabel2);
			Controls.Add(ultraLabel1);
			Controls.Add(ctlText2);
			Controls.Add(ctlText1);
			Controls.Add(ctlText4);
			Controls.Add(ctlText3);
			Controls.Add(ultraButton2);
			Controls.Add(ultraButton1);
			FormBorderStyle = FormBorderStyle.None;
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "EGStringEditor4X20";
			ShowInTaskbar = false;
			Load += new EventHandler(EGStringEditor4X20_Load);
			FormClosed += new FormClosedEventHandler(EGStringEditor4X20_FormClosed);
			((ISupportInitialize)ctlText3).EndInit();
			((ISupportInitialize)ctlText4).EndInit();
			((ISupportInitialize)ctlText1).EndInit();
			((ISupportInitialize)ctlText2).EndInit();
			ResumeLayout(false);
			PerformLayout();
		}
	}
}
