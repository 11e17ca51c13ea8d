/*
 * A drop-down form edits an IO_InputsClass. On load it copies into its controls the eight input
 * labels, the eight bits of MyValue (one per checkbox), the per-input enabled flags and the Or/And
 * choice. On OK it packs the checked boxes back into one byte and stores the option as a bool. The
 * form is created with TopLevel false, and closing it closes the editor service's drop-down, so
 * m_wfes has to be assigned before the form closes. IO_InputsClass holds the byte, the combination
 * flag and two eight-entry arrays for labels and enabled state.
 */
using System;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using Infragistics.Win;
using System.Drawing.Design;
using Infragistics.Win.UltraWinEditors;

namespace ZenreRix
{
	/// <summary>
	/// Summary description for IOLinksInputsEditor.
	/// </summary>
	public class IOLinksInputsEditor : System.Windows.Forms.Form
	{
        /// <summary>
        /// Editor service whose drop-down is closed in the FormClosed handler; the caller must
        /// assign it before the form can close.
        /// </summary>
        public System.Windows.Forms.Design.IWindowsFormsEditorService m_wfes;
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

		private Infragistics.Win.Misc.UltraButton btnCancel;
		private Infragistics.Win.Misc.UltraButton btnOK;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor chkInput4;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor chkInput3;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor chkInput2;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor chkInput1;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor chkInput5;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor chkInput6;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor chkInput7;
		private Infragistics.Win.UltraWinEditors.UltraCheckEditor chkInput8;
		private Infragistics.Win.UltraWinEditors.UltraOptionSet option1;
		private Infragistics.Win.Misc.UltraLabel ultraLabel1;

		/// <summary>
		/// Load reads this only when it is non-null, but the OK handler writes to it without a
		/// check, so OK requires a non-null instance.
		/// </summary>
		public IO_InputsClass myInputClass
		{
			get;
			set;
		}
        public IOLinksInputsEditor(IO_InputsClass cls)
        {
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			/*
			 * If TopLevel is true and the form is an child of another control
			 *  it will throw an exception
			 * We need to use TopLevel = false for the form usage
			 */
			TopLevel = false;
				
			myInputClass = cls;
		}

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			int iTemp;
			bool bTest;
            // Starts at zero so every unchecked box leaves its bit clear; checkbox n sets bit n-1,
            // e.g. boxes 1, 3 and 8 checked give 1|4|128 = 133 (0x85).
            byte bTemp = 0x0;

			bTest = chkInput1.Checked;
			if(bTest == true)
				bTemp |= (1);
			bTest = chkInput2.Checked;
			if(bTest == true)
				bTemp |= (2);
			bTest = chkInput3.Checked;
			if(bTest == true)
				bTemp |= (4);
			bTest = chkInput4.Checked;
			if(bTest == true)
				bTemp |= (8);

			bTest = chkInput5.Checked;
			if(bTest == true)
				bTemp |= (16);
			bTest = chkInput6.Checked;
			if(bTest == true)
				bTemp |= (32);
			bTest = chkInput7.Checked;
			if(bTest == true)
				bTemp |= (64);
			bTest = chkInput8.Checked;
			if(bTest == true)
				bTemp |= (128);

            myInputClass.MyValue = bTemp;
			// The option items carry 0 for "Or" and 1 for "And", as set in InitializeComponent;
			// any value above zero stores true. The cast expects Value to hold a boxed int.
			iTemp = (int)option1.Value;

			if(iTemp > 0)
				myInputClass.MyInputCombo = true;
			else
				myInputClass.MyInputCombo = false;

			// Close raises FormClosed, which closes the hosting drop-down.
			Close();
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		private void IOLinksInputsEditor_Load(object sender, System.EventArgs e)
		{
			if(myInputClass != null)
			{
				// Reads indices 0 to 7, so InputSelections must have at least eight entries.
				chkInput1.Text = myInputClass.InputSelections[0];
				chkInput2.Text = myInputClass.InputSelections[1];
				chkInput3.Text = myInputClass.InputSelections[2];
				chkInput4.Text = myInputClass.InputSelections[3];

				chkInput5.Text = myInputClass.InputSelections[4];
				chkInput6.Text = myInputClass.InputSelections[5];
				chkInput7.Text = myInputClass.InputSelections[6];
				chkInput8.Text = myInputClass.InputSelections[7];

				// Bit n-1 of MyValue drives checkbox n, the reverse of the packing in btnOK_Click;
				// e.g. 0x85 checks boxes 1, 3 and 8 and clears the rest.
				if((myInputClass.MyValue & 0x1) > 0)
					chkInput1.CheckedValue = true;
				else
					chkInput1.CheckedValue = false;

				if((myInputClass.MyValue & 0x2) > 0)
					chkInput2.CheckedValue = true;
				else
					chkInput2.CheckedValue = false;

				if((myInputClass.MyValue & 0x4) > 0)
					chkInput3.CheckedValue = true;
				else
					chkInput3.CheckedValue = false;

				if((myInputClass.MyValue & 0x8) > 0)
					chkInput4.CheckedValue = true;
				else
					chkInput4.CheckedValue = false;

				if((myInputClass.MyValue & 0x10) > 0)
					chkInput5.CheckedValue = true;
				else
					chkInput5.CheckedValue = false;

				if((myInputClass.MyValue & 0x20) > 0)
					chkInput6.CheckedValue = true;
				else
					chkInput6.CheckedValue = false;

				if((myInputClass.MyValue & 0x40) > 0)
					chkInput7.CheckedValue = true;
				else
					chkInput7.CheckedValue = false;

				if((myInputClass.MyValue & 0x80) > 0)
					chkInput8.CheckedValue = true;
				else
					chkInput8.CheckedValue = false;

                // Every checkbox starts disabled in InitializeComponent; only those whose
                // InputValid entry is true are enabled here, and a false entry leaves the box
                // disabled.
                if (myInputClass.InputValid[0])
                    chkInput1.Enabled = true;
                if (myInputClass.InputValid[1])
                    chkInput2.Enabled = true;
                if (myInputClass.InputValid[2])
                    chkInput3.Enabled = true;
                if (myInputClass.InputValid[3])
                    chkInput4.Enabled = true;
                if (myInputClass.InputValid[4])
                    chkInput5.Enabled = true;
                if (myInputClass.InputValid[5])
                    chkInput6.Enabled = true;
                if (myInputClass.InputValid[6])
                    chkInput7.Enabled = true;
                if (myInputClass.InputValid[7])
                    chkInput8.Enabled = true;

				// true selects the item with value 1 ("And"), false the item with value 0 ("Or").
				if(myInputClass.MyInputCombo == true)
					option1.Value = 1;
				else
					option1.Value = 0;
			}
		}
		/// <summary>
		/// Runs for both OK and Cancel, since both handlers call Close.
		/// </summary>
		private void IOLinksInputsEditor_FormClosed(object sender, FormClosedEventArgs e)
		{
			m_wfes.CloseDropDown();
		}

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
			Infragistics.Win.ValueListItem valueListItem1 = new Infragistics.Win.ValueListItem();
			Infragistics.Win.ValueListItem valueListItem2 = new Infragistics.Win.ValueListItem();
			this.btnCancel = new Infragistics.Win.Misc.UltraButton();
			this.btnOK = new Infragistics.Win.Misc.UltraButton();
			this.chkInput4 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
			this.chkInput3 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
			this.chkInput2 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
			this.chkInput1 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
			this.chkInput5 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
			this.chkInput6 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
			this.chkInput7 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
			this.chkInput8 = new Infragistics.Win.UltraWinEditors.UltraCheckEditor();
			this.option1 = new Infragistics.Win.UltraWinEditors.UltraOptionSet();
			this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
			((System.ComponentModel.ISupportInitialize)(this.option1)).BeginInit();
			this.SuspendLayout();
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(85, 225);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 11;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOK
			// 
			this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(166, 225);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 10;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// chkInput4
			// 
			this.chkInput4.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.chkInput4.Appearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput4.CheckedAppearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput4.Enabled = false;
			this.chkInput4.Location = new System.Drawing.Point(6, 72);
			this.chkInput4.Name = "chkInput4";
			this.chkInput4.Size = new System.Drawing.Size(230, 17);
			this.chkInput4.TabIndex = 15;
			this.chkInput4.Text = "GP Input 4";
			// 
			// chkInput3
			// 
			this.chkInput3.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.chkInput3.Appearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput3.CheckedAppearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput3.Enabled = false;
			this.chkInput3.Location = new System.Drawing.Point(6, 50);
			this.chkInput3.Name = "chkInput3";
			this.chkInput3.Size = new System.Drawing.Size(230, 17);
			this.chkInput3.TabIndex = 14;
			this.chkInput3.Text = "GP Input 3";
			// 
			// chkInput2
			// 
			this.chkInput2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.chkInput2.Appearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput2.CheckedAppearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput2.Enabled = false;
			this.chkInput2.Location = new System.Drawing.Point(6, 28);
			this.chkInput2.Name = "chkInput2";
			this.chkInput2.Size = new System.Drawing.Size(230, 17);
			this.chkInput2.TabIndex = 13;
			this.chkInput2.Text = "GP Input 2";
			// 
			// chkInput1
			// 
			this.chkInput1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.chkInput1.Appearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput1.CheckedAppearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput1.Enabled = false;
			this.chkInput1.Location = new System.Drawing.Point(6, 6);
			this.chkInput1.Name = "chkInput1";
			this.chkInput1.Size = new System.Drawing.Size(230, 17);
			this.chkInput1.TabIndex = 12;
			this.chkInput1.Text = "GP Input 1";
			// 
			// chkInput5
			// 
			this.chkInput5.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.chkInput5.Appearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput5.CheckedAppearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput5.Enabled = false;
			this.chkInput5.Location = new System.Drawing.Point(6, 94);
			this.chkInput5.Name = "chkInput5";
			this.chkInput5.Size = new System.Drawing.Size(230, 17);
			this.chkInput5.TabIndex = 12;
			this.chkInput5.Text = "GP Input 5";
			// 
			// chkInput6
			// 
			this.chkInput6.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.chkInput6.Appearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput6.CheckedAppearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput6.Enabled = false;
			this.chkInput6.Location = new System.Drawing.Point(6, 116);
			this.chkInput6.Name = "chkInput6";
			this.chkInput6.Size = new System.Drawing.Size(230, 17);
			this.chkInput6.TabIndex = 13;
			this.chkInput6.Text = "GP Input 6";
			// 
			// chkInput7
			// 
			this.chkInput7.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.chkInput7.Appearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput7.CheckedAppearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput7.Enabled = false;
			this.chkInput7.Location = new System.Drawing.Point(6, 138);
			this.chkInput7.Name = "chkInput7";
			this.chkInput7.Size = new System.Drawing.Size(230, 17);
			this.chkInput7.TabIndex = 14;
			this.chkInput7.Text = "GP Input 7";
			// 
			// chkInput8
			// 
			this.chkInput8.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.chkInput8.Appearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput8.CheckedAppearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisWord;
			this.chkInput8.Enabled = false;
			this.chkInput8.Location = new System.Drawing.Point(6, 160);
			this.chkInput8.Name = "chkInput8";
			this.chkInput8.Size = new System.Drawing.Size(230, 17);
			this.chkInput8.TabIndex = 15;
			this.chkInput8.Text = "GP Input 8";
			// 
			// option1
			// 
			this.option1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.option1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			valueListItem1.DataValue = 0;
			valueListItem1.DisplayText = "Or";
			valueListItem2.DataValue = 1;
			valueListItem2.DisplayText = "And";
			this.option1.Items.AddRange(new Infragistics.Win.ValueListItem[] {
            valueListItem1,
            valueListItem2});
			this.option1.Location = new System.Drawing.Point(22, 205);
			this.option1.Name = "option1";
			this.option1.Size = new System.Drawing.Size(211, 18);
			this.option1.TabIndex = 16;
			// 
			// ultraLabel1
			// 
			this.ultraLabel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.ultraLabel1.Location = new System.Drawing.Point(6, 186);
			this.ultraLabel1.Name = "ultraLabel1";
			this.ultraLabel1.Size = new System.Drawing.Size(141, 15);
			this.ultraLabel1.TabIndex = 17;
			this.ultraLabel1.Text = "Input Combinations";
			// 
			// IOLinksInputsEditor
			// 
			this.AcceptButton = this.btnOK;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(245, 251);
			this.ControlBox = false;
			this.Controls.Add(this.ultraLabel1);
			this.Controls.Add(this.option1);
			this.Controls.Add(this.chkInput8);
			this.Controls.Add(this.chkInput4);
			this.Controls.Add(this.chkInput7);
			this.Controls.Add(this.chkInput6);
			this.Controls.Add(this.chkInput3);
			this.Controls.Add(this.chkInput5);
			this.Controls.Add(this.chkInput2);
			this.Controls.Add(this.chkInput1);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "IOLinksInputsEditor";
			this.ShowInTaskbar = false;
			this.Text = "IOLinksInputsEditor";
			this.Load += new System.EventHandler(this.IOLinksInputsEditor_Load);
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.IOLinksInputsEditor_FormClosed);
			((System.ComponentModel.ISupportInitialize)(this.option1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
	}
    
	/// <summary>
	/// Value holder the editor reads and writes; bit n-1 of MyValue corresponds to input n, and
	/// both arrays are indexed 0 to 7 in step with those bits.
	/// </summary>
	[Serializable()]
	[TypeConverter(typeof(PropertiesDeluxeTypeConverter))]
	[ApplicationDeveloper("Sample Developer", "Sample Vendor Inc")]
	public class IO_InputsClass
	{
		byte m_byValue;
		bool m_bComboValue;
        string[] m_Selections = new string[] { "GP Input 1", "GP Input 2", 
			"GP Input 3", "GP Input 4", "GP Input 5", "GP Input 6", "GP Input 7", "GP Input 8"
		};
        /// <summary>
        /// All entries default to false, so a new instance leaves every checkbox disabled in the
        /// editor.
        /// </summary>
        bool[] m_ValidPoint = new bool[8];

        //default constructor
        public IO_InputsClass()
        { }

		//overloaded constructor
		public IO_InputsClass(byte byVal, bool bAll)
		{
			// Labels and valid flags keep their defaults here.
			MyValue = byVal;
			MyInputCombo = bAll;
		}

		//creating a clone
		public IO_InputsClass( IO_InputsClass clone)
		{
			this.MyValue = clone.MyValue;
			this.MyInputCombo = clone.MyInputCombo;

            // Copies element by element into this instance's own arrays, so later edits to one
            // object do not affect the other; the source arrays need at least eight entries.
            for (int i = 0; i < 8; i++)
            {
                this.InputSelections[i] = clone.InputSelections[i];
                this.InputValid[i] = clone.InputValid[i];
            }
		}
		

		public byte MyValue
		{
			get{return m_byValue;}
			set{m_byValue = value;}
		}
		public bool MyInputCombo
		{
			get{return m_bComboValue;}
			set{m_bComboValue = value;}
		}
		public bool[] InputValid
		{
			get{return m_ValidPoint;}
			// The setter stores the caller's array reference as is, so that array is shared rather
			// than copied.
			set{m_ValidPoint = value;}
		}
        
        public string[] InputSelections
		{
			get{return m_Selections;}
			set{m_Selections = value;}
		}
	}
}
