/*
 * Lists the members of an enum in a combo editor. Assigning EnumType builds MyEnumDetails entries
 * through MyEnumParser and binds them, showing each description and using its integer key as the
 * value. When UseImages is on and an image list is set, each item takes the image at its own list
 * index.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using Infragistics.Win.UltraWinEditors;

namespace ZenreRix
{
    public class EnumComboEditor: UltraComboEditor
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private Type enumType = null;

        public EnumComboEditor()
        {
            InitializeComponent();
        }

        #region Component Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();

            this.InitializeDataItem += new Infragistics.Win.InitializeDataItemHandler(this.EnumComboEditor_InitializeDataItem);
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Required by the Designer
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

        private void LoadComboWithValues()
        {
            // A null type leaves the current data source as it was.
            if (this.EnumType != null)
            {
                IList<MyEnumDetails> colEnumValues = MyEnumParser.GetDetailsFromEnum(this.EnumType);
                this.DataSource = colEnumValues;
                // These strings must match the MyEnumDetails property names.
                this.DisplayMember = "EnumDescription";
                this.ValueMember = "EnumKey";
            }
        }

        #region Public Properties
        public bool  UseImages { get; set; }

        public Type EnumType
        {
            get
            {
                return this.enumType;
            }
            set
            {
                this.enumType = value;
                this.LoadComboWithValues();
            }
        }


        #endregion

        private void EnumComboEditor_InitializeDataItem(object sender, Infragistics.Win.InitializeDataItemEventArgs e)
        {
            try
            {
                if (this.UseImages && base.ImageList != null)
                {
                    // Item 0 gets image 0, item 1 gets image 1, and so on. An item past the end of
                    // the image list throws, and the empty catch leaves that item without an
                    // image.
                    e.ValueListItem.Appearance.Image = base.ImageList.Images[e.ValueListItem.ListIndex];
                }
            }
            catch
            {
            }
        }
    }
}
