/*
 * Lets a property grid edit an AlbedexScheduleInterval through a drop-down. GetEditStyle requests
 * the drop-down style, and EditValue shows a TimeIntervalSelector through the editor service.
 * DropDownControl blocks until the drop-down closes, and then the selector's interval is returned.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms.Design;

namespace ZenreRix
{
    /// <summary>Edits an AlbedexScheduleInterval in a TimeIntervalSelector dropped down under the property.</summary>
    public class AlbedexTimeIntervalSelector : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            var edSvc = provider == null ? null : (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
            // Without a provider or editor service, the value is returned unchanged.
            if (edSvc == null) return value;
            using (var selector = new TimeIntervalSelector())
            {
                selector.m_wfes = edSvc;
                // A null or non-interval value starts from a new AlbedexScheduleInterval.
                selector.ALBEDEXScheduleInterval = value as AlbedexScheduleInterval ?? new AlbedexScheduleInterval();
                edSvc.DropDownControl(selector);
                return selector.ALBEDEXScheduleInterval;
            }
        }
    }
}
