/*
 * Shows a block of text in an editable rich text box and prints it as plain lines in the box's
 * font. The constructor fills the box. The Print button hooks the page handler, opens a fresh
 * reader over the current text and, if the print dialog returns OK, starts printing. PrintPage
 * then draws lines from that shared reader until the page is full or the text runs out, asking for
 * another page when it stopped early. The Cancel button only sets the form's DialogResult to
 * Cancel.
 */
using Infragistics.Win;
using Infragistics.Win.Misc;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;

namespace EclipseEVR
{
    public class PropertiesPrintForm : System.Windows.Forms.Form
    {
        private System.Drawing.Printing.PrintDocument printDoc;
        /// <summary>
        /// Shared by the click handler and PrintPage; its read position carries from one page to
        /// the next, so each page continues where the last one stopped.
        /// </summary>
        private System.IO.StringReader myStringReader;

        private System.ComponentModel.IContainer components = null;
        private Infragistics.Win.Misc.UltraButton ultraButton1;
        private Infragistics.Win.Misc.UltraButton ultraButton2;
        private Infragistics.Win.AppStyling.Runtime.InboxControlStyler inboxControlStyler1;
        private RichTextBox txtProperties;
        private PrintDialog printDialog1;

        public PropertiesPrintForm(string sText)
        {
            InitializeComponent();
            printDoc = new PrintDocument();
            txtProperties.Text = sText;
        }

        private void ultraButton1_Click(object sender, EventArgs e)
        {
            // Removing before adding keeps exactly one subscription, so repeated clicks do not
            // make two handlers drain the same reader per page.
            printDoc.PrintPage -= PrintPage;
            printDoc.PrintPage += PrintPage;
            printDialog1.Document = printDoc;
            string sText = txtProperties.Text;
            // Built before the dialog opens, from the text as it stands now, so edits made in the
            // box are what gets printed.
            myStringReader = new StringReader(sText);
            if (printDialog1.ShowDialog() == DialogResult.OK)
            {
                printDoc.Print();
            }
        }

        protected void PrintPage(object sender, PrintPageEventArgs ev)
        {
            float fLinesPerPage = 0;
            float fYPos = 0;
            int nCount = 0;

            float fLeftMargin = ev.MarginBounds.Left;
            float fTopMargin = ev.MarginBounds.Top;
            string line = null;

            Font printFont = this.txtProperties.Font;
            SolidBrush myBrush = new SolidBrush(Color.Black);

            // Page capacity in lines, for example a margin height of 900 with a font height of 15
            // gives 60 lines, drawn at offsets 0 through 59 times the height.
            fLinesPerPage = ev.MarginBounds.Height / printFont.GetHeight(ev.Graphics);

            // The count is tested first, so a full page stops the loop before ReadLine consumes a
            // line that would then be lost.
            while (nCount < fLinesPerPage &&
            ((line = myStringReader.ReadLine()) != null))
            {
                fYPos = fTopMargin + nCount * printFont.GetHeight(ev.Graphics);
                ev.Graphics.DrawString(line, printFont, myBrush, fLeftMargin,
                    fYPos, new StringFormat());
                nCount++;
            }

            // A non-null line means the loop ended on the page limit rather than the end of text,
            // so PrintDocument is asked to raise PrintPage again.
            if (line != null)
            {
                ev.HasMorePages = true;
            }
            else
            {
                ev.HasMorePages = false;
            }
            myBrush.Dispose();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // True only when called through Dispose(), the only case in which the designer's
            // container and its styler are released here.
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
            components = new Container();
            ultraButton1 = new UltraButton();
            ultraButton2 = new UltraButton();
            inboxControlStyler1 = new Infragistics.Win.AppStyling.Runtime.InboxControlStyler(components);
            txtProperties = new RichTextBox();
            printDialog1 = new PrintDialog();
            ((ISupportInitialize)(inboxControlStyler1)).BeginInit();
            SuspendLayout();
            // 
            // ultraButton1
            // 
            ultraButton1.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            ultraButton1.Location = new Point(274, 373);
            ultraButton1.Name = "ultraButton1";
            ultraButton1.Size = new Size(94, 32);
            ultraButton1.TabIndex = 0;
            ultraButton1.Text = "Print";
            ultraButton1.Click += ultraButton1_Click;
            // 
            // ultraButton2
            // 
            ultraButton2.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            ultraButton2.DialogResult = DialogResult.Cancel;
            ultraButton2.Location = new Point(12, 373);
            ultraButton2.Name = "ultraButton2";
            ultraButton2.Size = new Size(94, 32);
            ultraButton2.TabIndex = 1;
            ultraButton2.Text = "Cancel";
            // 
            // txtProperties
            // 
            txtProperties.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            txtProperties.Location = new Point(12, 12);
            txtProperties.Name = "txtProperties";
            txtProperties.Size = new Size(356, 355);
            inboxControlStyler1.SetStyleSettings(txtProperties, new Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", DefaultableBoolean.Default));
            txtProperties.TabIndex = 2;
            txtProperties.Text = "";
            // 
            // printDialog1
            // 
            printDialog1.UseEXDialog = true;
            // 
            // PropertiesPrintForm
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(380, 412);
            Controls.Add(txtProperties);
            Controls.Add(ultraButton2);
            Controls.Add(ultraButton1);
            Name = "PropertiesPrintForm";
            inboxControlStyler1.SetStyleSettings(this, new Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", DefaultableBoolean.Default));
            Text = "EVR Properties";
            ((ISupportInitialize)(inboxControlStyler1)).EndInit();
            ResumeLayout(false);
        }
        #endregion
    }
}
