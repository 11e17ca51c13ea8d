/*
 * Edits one fixed-width text as seven rows of 24 characters on a borderless form that an
 * IWindowsFormsEditorService shows as a drop-down. Loading the form, or setting EGString, pads the
 * text to 168 characters and splits it across the seven boxes. OK joins the boxes back, padding
 * each to 24, before closing. Closing by any path also closes the drop-down through m_wfes, so the
 * host must assign that service before the form is shown.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Windows.Forms.Design;
using Microsoft.Win32;
using System.ComponentModel.Design;
using System.ComponentModel;


namespace ZenreRix
{
    /// <summary>
    /// Summary description for EGStringEditor7X24.
    /// </summary>
    public class EGStringEditor7X24 : System.Windows.Forms.Form
    {
        /// <summary>
        /// This is the host's drop-down service. The FormClosed handler calls it without a null
        /// check, so it must be set before the form can close.
        /// </summary>
        public IWindowsFormsEditorService m_wfes = null;
        private Infragistics.Win.Misc.UltraButton ultraButton2;
        private Infragistics.Win.Misc.UltraButton ultraButton1;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText1;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText2;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText3;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText4;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText5;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText6;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor ctlText7;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private Infragistics.Win.Misc.UltraLabel ultraLabel2;
        private Infragistics.Win.Misc.UltraLabel ultraLabel3;
        private Infragistics.Win.Misc.UltraLabel ultraLabel4;
        private Infragistics.Win.Misc.UltraLabel ultraLabel5;
        private Infragistics.Win.Misc.UltraLabel ultraLabel6;
        private Infragistics.Win.Misc.UltraLabel ultraLabel7;
        private System.ComponentModel.IContainer components;

        private string m_EGStringRaw = "                                                                                                                                                                                                                                                ";
        private string[] m_Strings = new string[7];

        public EGStringEditor7X24(string sText)
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            // Clearing TopLevel lets the form be hosted as a child control, because a top-level
            // form cannot be added to another control.
            TopLevel = false;
            // The text is stored as given and is split only when Load runs. It must not be null,
            // since ParseString reads its Length.
            m_EGStringRaw = sText;
        }

        #region INSTANTIATORS
        public string EGString
        {
            get
            {
                return m_EGStringRaw;
            }
            set
            {
                m_EGStringRaw = value;
                // Splitting at once lets the boxes show the new value even after Load has already
                // run.
                ParseString();
            }
        }
        #endregion //INSTANTIATORS

        #region Private Methods
        private void ParseString()
        {
            // Padding keeps every Substring below in range. A longer text is kept whole, but only
            // its first 168 characters reach the boxes.
            if (m_EGStringRaw.Length < 168)
            {
                // The left-aligned format pads with trailing spaces, so "ABC" becomes "ABC" plus
                // 165 spaces. That gives row 1 as "ABC" plus 21 spaces and six blank rows. The
                // padded text replaces the stored value, so EGString returns it afterwards.
                m_EGStringRaw = String.Format("{0,-168}", m_EGStringRaw);
            }

            //Assign the splits
            for (int j = 0; j < 7; j++)
            {
                m_Strings[j] = m_EGStringRaw.Substring(j * 24, 24);
            }

            //Assign The Strings
            this.ctlText1.Text = m_Strings[0];
            this.ctlText2.Text = m_Strings[1];
            this.ctlText3.Text = m_Strings[2];
            this.ctlText4.Text = m_Strings[3];
            this.ctlText5.Text = m_Strings[4];
            this.ctlText6.Text = m_Strings[5];
            this.ctlText7.Text = m_Strings[6];
        }

        private void ConcatenateString()
        {
            m_Strings[0] = this.ctlText1.Text;
            m_Strings[1] = this.ctlText2.Text;
            m_Strings[2] = this.ctlText3.Text;
            m_Strings[3] = this.ctlText4.Text;
            m_Strings[4] = this.ctlText5.Text;
            m_Strings[5] = this.ctlText6.Text;
            m_Strings[6] = this.ctlText7.Text;

            m_EGStringRaw = "";
            for (int j = 0; j < 7; j++)
            {
                // The boxes take at most 24 typed characters, so this padding makes every row
                // exactly 24 and the joined text 168. A row "AB" gains 22 spaces.
                if (m_Strings[j].Length < 24)
                {
                    m_Strings[j] = String.Format("{0,-24}", m_Strings[j]);
                }
                m_EGStringRaw += m_Strings[j];
            }
        }
        #endregion

        #region Event Handlers
        private void ultraButton1_Click(object sender, System.EventArgs e)
        {
            ConcatenateString();
            this.Close();
        }

        private void ultraButton2_Click(object sender, System.EventArgs e)
        {
            // Cancel skips joining, so EGString keeps the text as it was last parsed.
            this.Close();
        }

        private void EGStringEditor7X24_FormClosed(object sender, FormClosedEventArgs e)
        {
            m_wfes.CloseDropDown();
        }

        private void EGStringEditor7X24_Load(object sender, System.EventArgs e)
        {
            ParseString();
        }
        #endregion //Event Handlers

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            ultraButton2 = new Infragistics.Win.Misc.UltraButton();
            ultraButton1 = new Infragistics.Win.Misc.UltraButton();
            ctlText1 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            ctlText2 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            ctlText3 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            ctlText4 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            ctlText5 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            ctlText6 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            ctlText7 = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            ultraLabel2 = new Infragistics.Win.Misc.UltraLabel();
            ultraLabel3 = new Infragistics.Win.Misc.UltraLabel();
            ultraLabel4 = new Infragistics.Win.Misc.UltraLabel();
            ultraLabel5 = new Infragistics.Win.Misc.UltraLabel();
            ultraLabel6 = new Infragistics.Win.Misc.UltraLabel();
            ultraLabel7 = new Infragistics.Win.Misc.UltraLabel();
            ((System.ComponentModel.ISupportInitialize)ctlText1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ctlText2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ctlText3).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ctlText4).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ctlText5).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ctlText6).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ctlText7).BeginInit();
            SuspendLayout();
            // 
            // ultraButton2
            // 
            ultraButton2.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            ultraButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            ultraButton2.Location = new System.Drawing.Point(33, 210);
            ultraButton2.Name = "ultraButton2";
            ultraButton2.Size = new System.Drawing.Size(75, 23);
            ultraButton2.TabIndex = 8;
            ultraButton2.Text = "Cancel";
            ultraButton2.Click += new System.EventHandler(ultraButton2_Click);
            // 
            // ultraButton1
            // 
            ultraButton1.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            ultraButton1.DialogResult = System.Windows.Forms.DialogResult.OK;
            ultraButton1.Location = new System.Drawing.Point(151, 210);
            ultraButton1.Name = "ultraButton1";
            ultraButton1.Size = new System.Drawing.Size(75, 23);
            ultraButton1.TabIndex = 7;
            ultraButton1.Text = "OK";
            ultraButton1.Click += new System.EventHandler(ultraButton1_Click);
            // 
            // ctlText1
            // 
            ctlText1.Font = new System.Drawing.Font("Courier New", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            ctlText1.Location = new System.Drawing.Point(33, 12);
            ctlText1.MaxLength = 24;
            ctlText1.Name = "ctlText1";
            ctlText1.Size = new System.Drawing.Size(193, 26);
            ctlText1.TabIndex = 0;
            // 
            // ctlText2
            // 
            ctlText2.Font = new System.Drawing.Font("Courier New", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            ctlText2.Location = new System.Drawing.Point(33, 39);
            ctlText2.MaxLength = 24;
            ctlText2.Name = "ctlText2";
            ctlText2.Size = new System.Drawing.Size(193, 26);
            ctlText2.TabIndex = 1;
            // 
            // ctlText3
            // 
            ctlText3.Font = new System.Drawing.Font("Courier New", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            ctlText3.Location = new System.Drawing.Point(33, 66);
            ctlText3.MaxLength = 24;
            ctlText3.Name = "ctlText3";
            ctlText3.Size = new System.Drawing.Size(193, 26);
            ctlText3.TabIndex = 2;
            // 
            // ctlText4
            // 
            ctlText4.Font = new System.Drawing.Font("Courier New", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            ctlText4.Location = new System.Drawing.Point(33, 93);
            ctlText4.MaxLength = 24;
            ctlText4.Name = "ctlText4";
            ctlText4.Size = new System.Drawing.Size(193, 26);
            ctlText4.TabIndex = 3;
            // 
            // ctlText5
            // 
            ctlText5.Font = new System.Drawing.Font("Courier New", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            ctlText5.Location = new System.Drawing.Point(33, 120);
            ctlText5.MaxLength = 24;
            ctlText5.Name = "ctlText5";
            ctlText5.Size = new System.Drawing.Size(193, 26);
            ctlText5.TabIndex = 4;
            // 
            // ctlText6
            // 
            ctlText6.Font = new System.Drawing.Font("Courier New", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            ctlText6.Location = new System.Drawing.Point(33, 147);
            ctlText6.MaxLength = 24;
            ctlText6.Name = "ctlText6";
            ctlText6.Size = new System.Drawing.Size(193, 26);
            ctlText6.TabIndex = 5;
            // 
            // ctlText7
            // 
            ctlText7.Font = new System.Drawing.Font("Courier New", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            ctlText7.Location = new System.Drawing.Point(33, 174);
            ctlText7.MaxLength = 24;
            ctlText7.Name = "ctlText7";
            ctlText7.Size = new System.Drawing.Size(193, 26);
            ctlText7.TabIndex = 6;
            // 
            // ultraLabel1
            // 
            ultraLabel1.AutoSize = true;
            ultraLabel1.Location = new System.Drawing.Point(10, 15);
            ultraLabel1.Name = "ultraLabel1";
            ultraLabel1.Size = new System.Drawing.Size(10, 14);
            ultraLabel1.TabIndex = 37;
            ultraLabel1.Text = "1";
            // 
            // ultraLabel2
            // 
            ultraLabel2.AutoSize = true;
            ultraLabel2.Location = new System.Drawing.Point(10, 42);
            ultraLabel2.Name = "ultraLabel2";
            ultraLabel2.Size = new System.Drawing.Size(10, 14);
            ultraLabel2.TabIndex = 38;
            ultraLabel2.Text = "2";
            // 
            // ultraLabel3
            // 
            ultraLabel3.AutoSize = true;
            ultraLabel3.Location = new System.Drawing.Point(10, 69);
            ultraLabel3.Name = "ultraLabel3";
            ultraLabel3.Size = new System.Drawing.Size(10, 14);
            ultraLabel3.TabIndex = 39;
            ultraLabel3.Text = "3";
            // 
            // ultraLabel4
            // 
            ultraLabel4.AutoSize = true;
            ultraLabel4.Location = new System.Drawing.Point(10, 96);
            ultraLabel4.Name = "ultraLabel4";
            ultraLabel4.Size = new System.Drawing.Size(10, 14);
            ultraLabel4.TabIndex = 40;
            ultraLabel4.Text = "4";
            // 
            // ultraLabel5
            // 
            ultraLabel5.AutoSize = true;
            ultraLabel5.Location = new System.Drawing.Point(10, 123);
            ultraLabel5.Name = "ultraLabel5";
            ultraLabel5.Size = new System.Drawing.Size(10, 14);
            ultraLabel5.TabIndex = 41;
            ultraLabel5.Text = "5";
            // 
            // ultraLabel6
            // 
            ultraLabel6.AutoSize = true;
            ultraLabel6.Location = new System.Drawing.Point(10, 150);
            ultraLabel6.Name = "ultraLabel6";
            ultraLabel6.Size = new System.Drawing.Size(10, 14);
            ultraLabel6.TabIndex = 42;
            ultraLabel6.Text = "6";
            // 
            // ultraLabel7
            // 
            ultraLabel7.AutoSize = true;
            ultraLabel7.Location = new System.Drawing.Point(10, 177);
            ultraLabel7.Name = "ultraLabel7";
            ultraLabel7.Size = new System.Drawing.Size(10, 14);
            ultraLabel7.TabIndex = 43;
            ultraLabel7.Text = "7";
            // 
            // EGStringEditor7X24
            // 
            AcceptButton = ultraButton1;
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            CancelButton = ultraButton2;
            ClientSize = new System.Drawing.Size(233, 240);
            ControlBox = false;
            Controls.Add(ultraLabel7);
            Controls.Add(ultraLabel6);
            Controls.Add(ultraLabel5);
            Controls.Add(ultraLabel4);
            Controls.Add(ultraLabel3);
            Controls.Add(ultraLabel2);
            Controls.Add(ultraLabel1);
            Controls.Add(ctlText6);
            Controls.Add(ctlText7);
            Controls.Add(ctlText2);
            Controls.Add(ctlText1);
            Controls.Add(ctlText4);
            Controls.Add(ctlText3);
            Controls.Add(ctlText5);
            Controls.Add(ultraButton2);
            Controls.Add(ultraButton1);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "EGStringEditor7X24";
            ShowInTaskbar = false;
            Load += new System.EventHandler(EGStringEditor7X24_Load);
            FormClosed += new FormClosedEventHandler(EGStringEditor7X24_FormClosed);
            ((System.ComponentModel.ISupportInitialize)ctlText1).EndInit();
            ((System.ComponentModel.ISupportInitialize)ctlText2).EndInit();
            ((System.ComponentModel.ISupportInitialize)ctlText3).EndInit();
            ((System.ComponentModel.ISupportInitialize)ctlText4).EndInit();
            ((System.ComponentModel.ISupportInitialize)ctlText5).EndInit();
            ((System.ComponentModel.ISupportInitialize)ctlText6).EndInit();
            ((System.ComponentModel.ISupportInitialize)ctlText7).EndInit();
            ResumeLayout(false);
            PerformLayout();

        }
        #endregion
    }
}
