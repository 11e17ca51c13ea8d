/*
 * Supplies a drop-down property-grid editor for flag enums. One borderless FlagCheckedListBox is
 * created per editor and reused for every edit. The current value is loaded into it, the box is
 * shown through the Windows Forms editor service, and its EnumValue is read back once the
 * drop-down closes.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.Drawing.Design;
using System.ComponentModel.Design;

namespace ZenreRix
{    
    public class FlagEnumUIEditor : UITypeEditor
    {
        /// <summary>
        /// Shared by every EditValue call on this editor instance, so it carries no state between
        /// edits beyond the EnumValue set each time.
        /// </summary>
        private FlagCheckedListBox flagEnumCB;

        public FlagEnumUIEditor()
        {
            flagEnumCB = new FlagCheckedListBox();
            flagEnumCB.BorderStyle = BorderStyle.None;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            // Without a context, target instance, provider or editor service, the method returns
            // null rather than the value it was given.
            if ((context != null) && (context.Instance != null) && (provider != null))
            {
                IWindowsFormsEditorService edSvc = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
                if (edSvc != null)
                {
                    // Converts the incoming value to the edited property's declared type so it can
                    // be cast to Enum for the list box.
                    Enum currentValue = (Enum)Convert.ChangeType(value, context.PropertyDescriptor.PropertyType);
                    flagEnumCB.EnumValue = currentValue;
                    edSvc.DropDownControl(flagEnumCB); //blocks until close

                    // return new flags value!
                    return flagEnumCB.EnumValue;
                }
            }
            return null;
        }

        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }       
    }
}
