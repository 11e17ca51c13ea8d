/*
 * A borderless form edits one fixed-width text of 240 characters as ten lines of 24 characters
 * each. The raw text comes in through the constructor or the EGString setter. ParseString pads it
 * to 240 characters, cuts it into m_Strings and fills the ten text boxes. OK runs
 * ConcatenateString, which pads each box back to 24 characters and joins them again before
 * closing; Cancel only closes. Closing either way calls CloseDropDown on m_wfes, so that service
 * must be assigned before the form closes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace ZenreRix
{
    public class EGStringEditor10X24 : Form
    {
        private string m_EGStringRaw = "                                                                                                                                                                                                                                                ";
        /// <summary>
        /// Holds the ten 24-character slices; ParseString and ConcatenateString pass the text
        /// through this array in opposite directions.
        /// </summary>
        private string[] m_Strings = new string[10];
        public IWindowsFormsEditorService m_wfes;
        private IContainer components;
        private Infragistics.Win.Misc.UltraButton ultraButton2;
        private Infragistics.Win.Misc.UltraButton ultraButton1;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText1;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText2;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText3;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText4;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText5;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText6;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText7;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText8;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText9;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText10;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private Infragistics.Win.Misc.UltraLabel ultraLabel2;
        private Infragistics.Win.Misc.UltraLabel ultraLabel3;
        private Infragistics.Win.Misc.UltraLabel ultraLabel4;
        private Infragistics.Win.Misc.UltraLabel ultraLabel5;
        private Infragistics.Win.Misc.UltraLabel ultraLabel6;
        private Infragistics.Win.Misc.UltraLabel ultraLabel7;
        private Infragistics.Win.Misc.UltraLabel ultraLabel8;
        private Infragistics.Win.Misc.UltraLabel ultraLabel9;
        private Infragistics.Win.Misc.UltraLabel ultraLabel10;

        /// <summary>
        /// Only stores the text, because the text boxes are filled later by the Load handler.
        /// Setting EGString instead parses and fills the boxes at once.
        /// </summary>
        public EGStringEditor10X24(string sText)
        {
            this.InitializeComponent();
            // A form that is not top-level can be placed inside another control, such as a
            // drop-down.
            this.TopLevel = false;
            this.m_EGStringRaw = sText;
        }

        public string EGString
        {
            get
            {
                return this.m_EGStringRaw;
            }
            set
            {
                this.m_EGStringRaw = value;
                this.ParseString();
            }
        }

        private void ParseString()
        {
            try
            {
                // A 50-character input gets 190 trailing spaces, so each slice starts at index*24
                // (0, 24, …, 216). Input longer than 240 characters stays whole in m_EGStringRaw,
                // but only its first 240 characters reach the boxes.
                if (this.m_EGStringRaw.Length < 240)
                    this.m_EGStringRaw = string.Format("{0,-240}", (object)this.m_EGStringRaw);
                for (int index = 0; index < 10; ++index)
                    this.m_Strings[index] = this.m_EGStringRaw.Substring(index * 24, 24);
            }
            catch
            {
            }
            // If the slicing above throws, for example on null text, the boxes get whatever the
            // slices held before, which is null on first use.
            this.ctlText1.Text = this.m_Strings[0];
            this.ctlText2.Text = this.m_Strings[1];
            this.ctlText3.Text = this.m_Strings[2];
            this.ctlText4.Text = this.m_Strings[3];
            this.ctlText5.Text = this.m_Strings[4];
            this.ctlText6.Text = this.m_Strings[5];
            this.ctlText7.Text = this.m_Strings[6];
            this.ctlText8.Text = this.m_Strings[7];
            this.ctlText9.Text = this.m_Strings[8];
            this.ctlText10.Text = this.m_Strings[9];
        }

        private void ConcatenateString()
        {
            this.m_Strings[0] = this.ctlText1.Text;
            this.m_Strings[1] = this.ctlText2.Text;
            this.m_Strings[2] = this.ctlText3.Text;
            this.m_Strings[3] = this.ctlText4.Text;
            this.m_Strings[4] = this.ctlText5.Text;
            this.m_Strings[5] = this.ctlText6.Text;
            this.m_Strings[6] = this.ctlText7.Text;
            this.m_Strings[7] = this.ctlText8.Text;
            this.m_Strings[8] = this.ctlText9.Text;
            this.m_Strings[9] = this.ctlText10.Text;
            this.m_EGStringRaw = "";
            for (int index = 0; index < 10; ++index)
            {
                // Each box has MaxLength 24, so typed text never exceeds one slice; "ABC" becomes
                // "ABC" followed by 21 spaces, keeping every line at its fixed offset.
                if (this.m_Strings[index].Length < 24)
                    this.m_Strings[index] = string.Format("{0,-24}", (object)this.m_Strings[index]);
                this.m_EGStringRaw += this.m_Strings[index];
            }
            if (this.m_EGStringRaw.Length >= 240)
                return;
            this.m_EGStringRaw = string.Format("{0,-240}", (object)this.m_EGStringRaw);
        }

        /// <summary>
        /// The text is rebuilt before Close so that a caller reading EGString after the drop-down
        /// ends sees the edited value.
        /// </summary>
        private void ultraButton1_Click(object sender, EventArgs e)
        {
            this.ConcatenateString();
            this.Close();
        }

        private void EGStringEditor10X24_Load(object sender, EventArgs e)
        {
            this.ParseString();
        }

        /// <summary>
        /// This handler runs after both OK and Cancel.
        /// </summary>
        private void EGStringEditor10X24_FormClosed(object sender, FormClosedEventArgs e)
        {
            this.m_wfes.CloseDropDown();
        }

        /// <summary>
        /// Leaves m_EGStringRaw as it was last set or parsed, which may include the padding added
        /// by ParseString.
        /// </summary>
        private void ultraButton2_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
                this.components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out the ten boxes 21 pixels apart, starting at y=12, in a monospace font so the
        /// columns line up. AcceptButton and CancelButton tie the Enter and Escape keys to OK and
        /// Cancel.
        /// </summary>
        private void InitializeComponent()
        {
            this.ultraButton2 = new Infragistics.Win.Misc.UltraButton();
            this.ultraButton1 = new Infragistics.Win.Misc.UltraButton();
            this.ctlText1 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ctlText2 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ctlText3 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ctlText4 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ctlText5 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ctlText6 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ctlText7 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ctlText8 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ctlText9 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ctlText10 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel2 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel3 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel4 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel5 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel6 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel7 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel8 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel9 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel10 = new Infragistics.Win.Misc.UltraLabel();
            ((ISupportInitialize)this.ctlText1).BeginInit();
            ((ISupportInitialize)this.ctlText2).BeginInit();
            ((ISupportInitialize)this.ctlText3).BeginInit();
            ((ISupportInitialize)this.ctlText4).BeginInit();
            ((ISupportInitialize)this.ctlText5).BeginInit();
            ((ISupportInitialize)this.ctlText6).BeginInit();
            ((ISupportInitialize)this.ctlText7).BeginInit();
            ((ISupportInitialize)this.ctlText8).BeginInit();
            ((ISupportInitialize)this.ctlText9).BeginInit();
            ((ISupportInitialize)this.ctlText10).BeginInit();
            this.SuspendLayout();
            this.ultraButton2.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.ultraButton2.DialogResult = DialogResult.Cancel;
            this.ultraButton2.Location = new Point(33, 230);
            this.ultraButton2.Name = "ultraButton2";
            this.ultraButton2.Size = new Size(75, 23);
            this.ultraButton2.TabIndex = 11;
            this.ultraButton2.Text = "Cancel";
            this.ultraButton2.Click += new EventHandler(this.ultraButton2_Click);
            this.ultraButton1.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.ultraButton1.DialogResult = DialogResult.OK;
            this.ultraButton1.Location = new Point(135, 230);
            this.ultraButton1.Name = "ultraButton1";
            this.ultraButton1.Size = new Size(75, 23);
            this.ultraButton1.TabIndex = 10;
            this.ultraButton1.Text = "OK";
            this.ultraButton1.Click += new EventHandler(this.ultraButton1_Click);
            this.ctlText1.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.ctlText1.Location = new Point(33, 12);
            this.ctlText1.MaxLength = 24;
            this.ctlText1.Name = "ctlText1";
            this.ctlText1.Size = new Size(175, 21);
            this.ctlText1.TabIndex = 0;
            this.ctlText2.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.ctlText2.Location = new Point(33, 33);
            this.ctlText2.MaxLength = 24;
            this.ctlText2.Name = "ctlText2";
            this.ctlText2.Size = new Size(175, 21);
            this.ctlText2.TabIndex = 1;
            this.ctlText3.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.ctlText3.Location = new Point(33, 54);
            this.ctlText3.MaxLength = 24;
            this.ctlText3.Name = "ctlText3";
            this.ctlText3.Size = new Size(175, 21);
            this.ctlText3.TabIndex = 2;
            this.ctlText4.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.ctlText4.Location = new Point(33, 75);
            this.ctlText4.MaxLength = 24;
            this.ctlText4.Name = "ctlText4";
            this.ctlText4.Size = new Size(175, 21);
            this.ctlText4.TabIndex = 3;
            this.ctlText5.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.ctlText5.Location = new Point(33, 96);
            this.ctlText5.MaxLength = 24;
            this.ctlText5.Name = "ctlText5";
            this.ctlText5.Size = new Size(175, 21);
            this.ctlText5.TabIndex = 4;
            this.ctlText6.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.ctlText6.Location = new Point(33, 117);
            this.ctlText6.MaxLength = 24;
            this.ctlText6.Name = "ctlText6";
            this.ctlText6.Size = new Size(175, 21);
            this.ctlText6.TabIndex = 5;
            this.ctlText7.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.ctlText7.Location = new Point(33, 138);
            this.ctlText7.MaxLength = 24;
            this.ctlText7.Name = "ctlText7";
            this.ctlText7.Size = new Size(175, 21);
            this.ctlText7.TabIndex = 6;
            this.ctlText8.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.ctlText8.Location = new Point(33, 159);
            this.ctlText8.MaxLength = 24;
            this.ctlText8.Name = "ctlText8";
            this.ctlText8.Size = new Size(175, 21);
            this.ctlText8.TabIndex = 7;
            this.ctlText9.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.ctlText9.Location = new Point(33, 180);
            this.ctlText9.MaxLength = 24;
            this.ctlText9.Name = "ctlText9";
            this.ctlText9.Size = new Size(175, 21);
            this.ctlText9.TabIndex = 8;
            this.ctlText10.Font = new Font("Courier New", 8.25f, FontStyle.Bold, GraphicsUnit.Point, (byte)0);
            this.ctlText10.Location = new Point(33, 201);
            this.ctlText10.MaxLength = 24;
            this.ctlText10.Name = "ctlText10";
            this.ctlText10.Size = new Size(175, 21);
            this.ctlText10.TabIndex = 9;
            this.ultraLabel1.AutoSize = true;
            this.ultraLabel1.Location = new Point(10, 15);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new Size(10, 14);
            this.ultraLabel1.TabIndex = 37;
            this.ultraLabel1.Text = "1";
            this.ultraLabel2.AutoSize = true;
            this.ultraLabel2.Location = new Point(10, 36);
            this.ultraLabel2.Name = "ultraLabel2";
            this.ultraLabel2.Size = new Size(10, 14);
            this.ultraLabel2.TabIndex = 38;
            this.ultraLabel2.Text = "2";
            this.ultraLabel3.AutoSize = true;
            this.ultraLabel3.Location = new Point(10, 57);
            this.ultraLabel3.Name = "ultraLabel3";
            this.ultraLabel3.Size = new Size(10, 14);
            this.ultraLabel3.TabIndex = 39;
            this.ultraLabel3.Text = "3";
            this.ultraLabel4.AutoSize = true;
            this.ultraLabel4.Location = new Point(10, 78);
            this.ultraLabel4.Name = "ultraLabel4";
            this.ultraLabel4.Size = new Size(10, 14);
            this.ultraLabel4.TabIndex = 40;
            this.ultraLabel4.Text = "4";
            this.ultraLabel5.AutoSize = true;
            this.ultraLabel5.Location = new Point(10, 99);
            this.ultraLabel5.Name = "ultraLabel5";
            this.ultraLabel5.Size = new Size(10, 14);
            this.ultraLabel5.TabIndex = 41;
            this.ultraLabel5.Text = "5";
            this.ultraLabel6.AutoSize = true;
            this.ultraLabel6.Location = new Point(10, 120);
            this.ultraLabel6.Name = "ultraLabel6";
            this.ultraLabel6.Size = new Size(10, 14);
            this.ultraLabel6.TabIndex = 42;
            this.ultraLabel6.Text = "6";
            this.ultraLabel7.AutoSize = true;
            this.ultraLabel7.Location = new Point(10, 141);
            this.ultraLabel7.Name = "ultraLabel7";
            this.ultraLabel7.Size = new Size(10, 14);
            this.ultraLabel7.TabIndex = 43;
            this.ultraLabel7.Text = "7";
            this.ultraLabel8.AutoSize = true;
            this.ultraLabel8.Location = new Point(10, 162);
            this.ultraLabel8.Name = "ultraLabel8";
            this.ultraLabel8.Size = new Size(10, 14);
            this.ultraLabel8.TabIndex = 44;
            this.ultraLabel8.Text = "8";
            this.ultraLabel9.AutoSize = true;
            this.ultraLabel9.Location = new Point(10, 183);
            this.ultraLabel9.Name = "ultraLabel9";
            this.ultraLabel9.Size = new Size(10, 14);
            this.ultraLabel9.TabIndex = 45;
            this.ultraLabel9.Text = "9";
            this.ultraLabel10.AutoSize = true;
            this.ultraLabel10.Location = new Point(7, 204);
            this.ultraLabel10.Name = "ultraLabel10";
            this.ultraLabel10.Size = new Size(17, 14);
            this.ultraLabel10.TabIndex = 46;
            this.ultraLabel10.Text = "10";
            this.AcceptButton = (IButtonControl)this.ultraButton1;
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = (IButtonControl)this.ultraButton2;
            this.ClientSize = new Size(222, 265);
            this.ControlBox = false;
            this.Controls.Add((Control)this.ultraLabel10);
            this.Controls.Add((Control)this.ultraLabel9);
            this.Controls.Add((Control)this.ultraLabel8);
            this.Controls.Add((Control)this.ultraLabel7);
            this.Controls.Add((Control)this.ultraLabel6);
            this.Controls.Add((Control)this.ultraLabel5);
            this.Controls.Add((Control)this.ultraLabel4);
            this.Controls.Add((Control)this.ultraLabel3);
            this.Controls.Add((Control)this.ultraLabel2);
            this.Controls.Add((Control)this.ultraLabel1);
            this.Controls.Add((Control)this.ctlText10);
            this.Controls.Add((Control)this.ctlText6);
            this.Controls.Add((Control)this.ctlText9);
            this.Controls.Add((Control)this.ctlText8);
            this.Controls.Add((Control)this.ctlText7);
            this.Controls.Add((Control)this.ctlText2);
            this.Controls.Add((Control)this.ctlText1);
            this.Controls.Add((Control)this.ctlText4);
            this.Controls.Add((Control)this.ctlText3);
            this.Controls.Add((Control)this.ctlText5);
            this.Controls.Add((Control)this.ultraButton2);
            this.Controls.Add((Control)this.ultraButton1);
            this.FormBorderStyle = FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = nameof(EGStringEditor10X24);
            this.ShowInTaskbar = false;
            this.Load += new EventHandler(this.EGStringEditor10X24_Load);
            this.FormClosed += new FormClosedEventHandler(this.EGStringEditor10X24_FormClosed);
            ((ISupportInitialize)this.ctlText1).EndInit();
            ((ISupportInitialize)this.ctlText2).EndInit();
            ((ISupportInitialize)this.ctlText3).EndInit();
            ((ISupportInitialize)this.ctlText4).EndInit();
            ((ISupportInitialize)this.ctlText5).EndInit();
            ((ISupportInitialize)this.ctlText6).EndInit();
            ((ISupportInitialize)this.ctlText7).EndInit();
            ((ISupportInitialize)this.ctlText8).EndInit();
            ((ISupportInitialize)this.ctlText9).EndInit();
            ((ISupportInitialize)this.ctlText10).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
