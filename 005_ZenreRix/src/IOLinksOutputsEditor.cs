/*
 * Lets a user edit a one-byte output setting in a borderless form that is not top-level, and
 * defines IO_OutputsClass, which holds that byte with four labels and four validity flags. On Load
 * the byte is split into four check boxes (high nibble, 0x10 to 0x80) and four Normal/Active
 * option sets (low nibble, 0x01 to 0x08). OK rebuilds the byte into myOutputClass, and closing the
 * form closes the editor service's drop-down.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;

namespace ZenreRix
{
    public class IOLinksOutputsEditor : Form
    {
        /// <summary>
        /// Must be assigned by the host before the form closes, because the FormClosed handler
        /// calls CloseDropDown on it without a null check.
        /// </summary>
        public IWindowsFormsEditorService m_wfes;
        private IContainer components = null;
        private UltraButton btnCancel;
        private UltraButton btnOK;
        private UltraCheckEditor chkOutput1;
        private UltraOptionSet option1;
        private UltraCheckEditor chkOutput2;
        private UltraCheckEditor chkOutput3;
        private UltraOptionSet option2;
        private UltraCheckEditor chkOutput4;
        private UltraOptionSet option3;
        private UltraOptionSet option4;

        /// <summary>
        /// Edits the caller's object in place, since OK writes MyValue on cls itself; TopLevel is
        /// false so the form can be hosted as a child control.
        /// </summary>
        public IOLinksOutputsEditor(IO_OutputsClass cls)
        {
            InitializeComponent();
            TopLevel = false;
            myOutputClass = cls;
        }
        /// <summary>
        /// The new IO_OutputsClass has all OutputValid flags false, so Load enables no outputs
        /// unless flags are set first.
        /// </summary>
        public IOLinksOutputsEditor(byte byVal)
        {
            InitializeComponent();
            TopLevel = false;
            myOutputClass = new IO_OutputsClass(byVal);
        }
        public IO_OutputsClass myOutputClass { get; set; }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // Each checked box sets its high-nibble bit and each option set at 1 (Normal) sets its
            // low-nibble bit; e.g. output 1 checked and Active, the rest unchecked and Normal,
            // gives 0x10 | 0x02 | 0x04 | 0x08 = 0x1E.
            byte byValue=0;
            if (chkOutput1.Checked == true)
                byValue |= 0x10;
            if (chkOutput2.Checked == true)
                byValue |= 0x20;
            if (chkOutput3.Checked == true)
                byValue |= 0x40;
            if (chkOutput4.Checked == true)
                byValue |= 0x80;                   
            // The cast unboxes Value, so a selected item's int DataValue (1 or 0) is expected.
            if ((int)option1.Value == 1)
                byValue |= 0x01;
            if ((int)option2.Value == 1)
                byValue |= 0x02;
            if ((int)option3.Value == 1)
                byValue |= 0x04;
            if ((int)option4.Value == 1)
                byValue |= 0x08;
            myOutputClass.MyValue = byValue;
            Close();
        }

        private void IOLinksOutputsEditor_Load(object sender, EventArgs e)
        {
            if (myOutputClass != null)
            {
                chkOutput1.Text = myOutputClass.OutputSelections[0];
                chkOutput2.Text = myOutputClass.OutputSelections[1];
                chkOutput3.Text = myOutputClass.OutputSelections[2];
                chkOutput4.Text = myOutputClass.OutputSelections[3];
                chkOutput1.CheckedValue = ((myOutputClass.MyValue & 0x10) > 0) ? true : false;
                chkOutput2.CheckedValue = ((myOutputClass.MyValue & 0x20) > 0) ? true : false;
                chkOutput3.CheckedValue = ((myOutputClass.MyValue & 0x40) > 0) ? true : false;
                chkOutput4.CheckedValue = ((myOutputClass.MyValue & 0x80) > 0) ? true : false;
                // Reads the check boxes set just above: a clear low bit shows Active (0) only for
                // a checked output, otherwise Normal (1); e.g. 0x10 gives output 1 checked and
                // Active, outputs 2 to 4 unchecked and Normal.
                option1.Value = ((myOutputClass.MyValue & 0x01) > 0) ? 1 : (chkOutput1.Checked ? 0 : 1);
                option2.Value = ((myOutputClass.MyValue & 0x02) > 0) ? 1 : (chkOutput2.Checked ? 0 : 1);
                option3.Value = ((myOutputClass.MyValue & 0x04) > 0) ? 1 : (chkOutput3.Checked ? 0 : 1);
                option4.Value = ((myOutputClass.MyValue & 0x08) > 0) ? 1 : (chkOutput4.Checked ? 0 : 1);
                // Controls start disabled from InitializeComponent; only outputs flagged valid are
                // enabled, and indexes 0 to 3 need four entries in each array.
                if (myOutputClass.OutputValid[0])
                {
                    chkOutput1.Enabled = true;
                    chkOutput1.Visible = true;
                    option1.Enabled = true;
                    option1.Visible = true;
                }
                if (myOutputClass.OutputValid[1])
                {
                    chkOutput2.Enabled = true;
                    chkOutput2.Visible = true;
                    option2.Enabled = true;
                    option2.Visible = true;
                }
                if (myOutputClass.OutputValid[2])
                {
                    chkOutput3.Enabled = true;
                    chkOutput3.Visible = true;
                    option3.Enabled = true;
                    option3.Visible = true;
                }
                if (myOutputClass.OutputValid[3])
                {
                    chkOutput4.Enabled = true;
                    chkOutput4.Visible = true;
                    option4.Enabled = true;
                    option4.Visible = true;
                }
            }

        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Runs after OK, Cancel or any other close, dismissing the drop-down.
        /// </summary>
        private void IOLinksOutputsEditor_FormClosed(object sender, FormClosedEventArgs e)
        {
            m_wfes.CloseDropDown();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            ValueListItem valueListItem1 = new ValueListItem();
            ValueListItem valueListItem2 = new ValueListItem();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            ValueListItem valueListItem3 = new ValueListItem();
            ValueListItem valueListItem4 = new ValueListItem();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            ValueListItem valueListItem5 = new ValueListItem();
            ValueListItem valueListItem6 = new ValueListItem();
            ValueListItem valueListItem7 = new ValueListItem();
            ValueListItem valueListItem8 = new ValueListItem();
            this.btnCancel = new UltraButton();
            this.btnOK = new UltraButton();
            this.chkOutput1 = new UltraCheckEditor();
            this.option1 = new UltraOptionSet();
            this.chkOutput2 = new UltraCheckEditor();
            this.chkOutput3 = new UltraCheckEditor();
            this.option2 = new UltraOptionSet();
            this.chkOutput4 = new UltraCheckEditor();
            this.option3 = new UltraOptionSet();
            this.option4 = new UltraOptionSet();
            ((ISupportInitialize)(this.option1)).BeginInit();
            ((ISupportInitialize)(this.option2)).BeginInit();
            ((ISupportInitialize)(this.option3)).BeginInit();
            ((ISupportInitialize)(this.option4)).BeginInit();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Location = new Point(147, 97);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(75, 23);
            this.btnCancel.TabIndex = 9;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            this.btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnOK.DialogResult = DialogResult.OK;
            this.btnOK.Location = new Point(225, 97);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new Size(75, 23);
            this.btnOK.TabIndex = 8;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new EventHandler(this.btnOK_Click);
            // 
            // chkOutput1
            // 
            this.chkOutput1.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            appearance1.TextTrimming = TextTrimming.Word;
            this.chkOutput1.Appearance = appearance1;
            appearance2.TextTrimming = TextTrimming.Word;
            this.chkOutput1.CheckedAppearance = appearance2;
            this.chkOutput1.Enabled = false;
            this.chkOutput1.Location = new Point(4, 7);
            this.chkOutput1.Name = "chkOutput1";
            this.chkOutput1.Size = new Size(178, 17);
            this.chkOutput1.TabIndex = 0;
            this.chkOutput1.Text = "Lock/GP Output Relay 1";
            // 
            // option1
            // 
            this.option1.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.option1.BorderStyle = UIElementBorderStyle.None;
            this.option1.Enabled = false;
            valueListItem1.DataValue = 1;
            valueListItem1.DisplayText = "Normal";
            valueListItem2.DataValue = 0;
            valueListItem2.DisplayText = "Active";
            this.option1.Items.AddRange(new ValueListItem[] { valueListItem1, valueListItem2 });
            this.option1.Location = new Point(184, 7);
            this.option1.Name = "option1";
            this.option1.Size = new Size(116, 18);
            this.option1.TabIndex = 1;
            // 
            // chkOutput2
            // 
            this.chkOutput2.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            appearance3.TextTrimming = TextTrimming.Word;
            this.chkOutput2.Appearance = appearance3;
            appearance4.TextTrimming = TextTrimming.Word;
            this.chkOutput2.CheckedAppearance = appearance4;
            this.chkOutput2.Enabled = false;
            this.chkOutput2.Location = new Point(4, 29);
            this.chkOutput2.Name = "chkOutput2";
            this.chkOutput2.Size = new Size(178, 17);
            this.chkOutput2.TabIndex = 2;
            this.chkOutput2.Text = "Lock/GP Output Relay 2";
            // 
            // chkOutput3
            // 
            this.chkOutput3.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            appearance5.TextTrimming = TextTrimming.Word;
            this.chkOutput3.Appearance = appearance5;
            appearance6.TextTrimming = TextTrimming.Word;
            this.chkOutput3.CheckedAppearance = appearance6;
            this.chkOutput3.Enabled = false;
            this.chkOutput3.Location = new Point(4, 51);
            this.chkOutput3.Name = "chkOutput3";
            this.chkOutput3.Size = new Size(178, 17);
            this.chkOutput3.TabIndex = 4;
            this.chkOutput3.Text = "GP Output Relay 3";
            // 
            // option2
            // 
            this.option2.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.option2.BorderStyle = UIElementBorderStyle.None;
            this.option2.Enabled = false;
            valueListItem3.DataValue = 1;
            valueListItem3.DisplayText = "Normal";
            valueListItem4.DataValue = 0;
            valueListItem4.DisplayText = "Active";
            this.option2.Items.AddRange(new ValueListItem[] { valueListItem3, valueListItem4 });
            this.option2.Location = new Point(184, 29);
            this.option2.Name = "option2";
            this.option2.Size = new Size(116, 18);
            this.option2.TabIndex = 3;
            // 
            // chkOutput4
            // 
            this.chkOutput4.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            appearance7.TextTrimming = TextTrimming.Word;
            this.chkOutput4.Appearance = appearance7;
            appearance8.TextTrimming = TextTrimming.Word;
            this.chkOutput4.CheckedAppearance = appearance8;
            this.chkOutput4.Enabled = false;
            this.chkOutput4.Location = new Point(4, 73);
            this.chkOutput4.Name = "chkOutput4";
            this.chkOutput4.Size = new Size(178, 17);
            this.chkOutput4.TabIndex = 6;
            this.chkOutput4.Text = "GP Output Relay 4";
            // 
            // option3
            // 
            this.option3.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.option3.BorderStyle = UIElementBorderStyle.None;
            this.option3.Enabled = false;
            valueListItem5.DataValue = 1;
            valueListItem5.DisplayText = "Normal";
            valueListItem6.DataValue = 0;
            valueListItem6.DisplayText = "Active";
            this.option3.Items.AddRange(new ValueListItem[] { valueListItem5, valueListItem6 });
            this.option3.Location = new Point(184, 51);
            this.option3.Name = "option3";
            this.option3.Size = new Size(116, 18);
            this.option3.TabIndex = 5;
            // 
            // option4
            // 
            this.option4.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.option4.BorderStyle = UIElementBorderStyle.None;
            this.option4.Enabled = false;
            valueListItem7.DataValue = 1;
            valueListItem7.DisplayText = "Normal";
            valueListItem8.DataValue = 0;
            valueListItem8.DisplayText = "Active";
            this.option4.Items.AddRange(new ValueListItem[] { valueListItem7, valueListItem8 });
            this.option4.Location = new Point(184, 73);
            this.option4.Name = "option4";
            this.option4.Size = new Size(116, 18);
            this.option4.TabIndex = 7;
            // 
            // IOLinksOutputsEditor
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new Size(306, 122);
            this.ControlBox = false;
            this.Controls.Add(this.option4);
            this.Controls.Add(this.option3);
            this.Controls.Add(this.option2);
            this.Controls.Add(this.chkOutput4);
            this.Controls.Add(this.option1);
            this.Controls.Add(this.chkOutput3);
            this.Controls.Add(this.chkOutput2);
            this.Controls.Add(this.chkOutput1);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.FormBorderStyle = FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "IOLinksOutputsEditor";
            this.ShowInTaskbar = false;
            this.Load += new EventHandler(this.IOLinksOutputsEditor_Load);
            this.FormClosed += new FormClosedEventHandler(this.IOLinksOutputsEditor_FormClosed);
            ((ISupportInitialize)(this.option1)).EndInit();
            ((ISupportInitialize)(this.option2)).EndInit();
            ((ISupportInitialize)(this.option3)).EndInit();
            ((ISupportInitialize)(this.option4)).EndInit();
            this.ResumeLayout(false);
        }
    }
    [TypeConverterAttribute(typeof(PropertiesDeluxeTypeConverter))]
    [ApplicationDeveloper("Sample Developer", "Sample Systems, Inc")]
    [Serializable]
    public class IO_OutputsClass
    {
        private byte m_byValue = 0;
        private string[] m_Selections = new string[] { "Lock/GP Output Relay 1", "Lock/GP Output Relay 2", "GP Output Relay 3", "GP Output Relay 4" };
        /// <summary>
        /// All flags start false, so a new instance enables no outputs in the editor.
        /// </summary>
        private bool[] m_ValidPoint = new bool[4];
        public IO_OutputsClass()
        {

        }
        public IO_OutputsClass(byte byVal)
        {
            MyValue = byVal;
        }

        /// <summary>
        /// Copies element by element, so the two instances do not share arrays; clone arrays with
        /// fewer than four entries throw IndexOutOfRangeException.
        /// </summary>
        public IO_OutputsClass(IO_OutputsClass clone)
        {
            MyValue = clone.MyValue;
            for (int i = 0; i < 4; i++)
            {
                OutputSelections[i] = clone.OutputSelections[i];
                OutputValid[i] = clone.OutputValid[i];
            }
        }

        public byte MyValue
        {
            get
            {
                return m_byValue;
            }
            set
            {
                m_byValue = value;
            }
        }

        /// <summary>
        /// The setter keeps the caller's array itself, and the editor indexes it up to 3.
        /// </summary>
        public bool[] OutputValid
        {
            get
            {
                return m_ValidPoint;
            }
            set
            {
                m_ValidPoint = value;
            }
        }
        public string[] OutputSelections
        {
            get
            {
                return m_Selections;
            }
            set
            {
                m_Selections = value;
            }
        }

    }
}
