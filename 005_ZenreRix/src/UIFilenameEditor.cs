/*
 * Lets a property grid edit a string property as a file path through a modal file dialog.
 * GetEditStyle offers the dialog only for a writable property on a real instance. EditValue then
 * opens a save dialog if the property carries SaveFileAttribute, or an open dialog otherwise. It
 * titles the dialog from the display name, applies any FileDialogFilterAttribute filter and
 * returns the chosen name.
 */
#region Imports

using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;

#endregion

namespace ZenreRix
{
    public class UIFilenameEditor : UITypeEditor
    {
		public enum FileDialogType
		{
			LoadFileDialog,
			SaveFileDialog
		}

		[AttributeUsage(AttributeTargets.Property)]
		public class FileDialogFilterAttribute : Attribute
		{
			private string _filter;
			public string Filter   { get { return _filter; } }

			public FileDialogFilterAttribute(string filter)
			{
				_filter = filter;
			}
		}

		[AttributeUsage(AttributeTargets.Property)]
		public class SaveFileAttribute : Attribute
		{
			public SaveFileAttribute() 
			{
			}
		}

		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			if(context != null && context.Instance != null && !context.PropertyDescriptor.IsReadOnly)
				return UITypeEditorEditStyle.Modal;
			return UITypeEditorEditStyle.None;
		}

		[RefreshProperties(RefreshProperties.All)]
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			FileDialog fileDialog;
			
			if(context == null || provider == null || context.Instance == null)
				return base.EditValue(provider, value);

			if(context.PropertyDescriptor.Attributes[typeof(SaveFileAttribute)] == null)
				fileDialog = new OpenFileDialog();
			else
				fileDialog = new SaveFileDialog();

			fileDialog.Title = "Select " + context.PropertyDescriptor.DisplayName;
			// A value that is not a string throws InvalidCastException here.
			fileDialog.FileName = (string) value;

			FileDialogFilterAttribute filterAttr = ((FileDialogFilterAttribute) context.PropertyDescriptor.Attributes[typeof(FileDialogFilterAttribute)]);
			if(filterAttr != null)
				fileDialog.Filter = filterAttr.Filter;

			// Cancelling keeps the incoming value, so the property is left as it was.
			if(fileDialog.ShowDialog() == DialogResult.OK)
				value = fileDialog.FileName;
			
			fileDialog.Dispose();
			return value;
		}
	}
}
