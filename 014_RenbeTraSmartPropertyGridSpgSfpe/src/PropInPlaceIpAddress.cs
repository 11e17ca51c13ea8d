/*
 * Adapts an IP address field-pack editor to serve as the in-place editor of a property grid cell.
 * Assigning OwnerPropertyEnumerator loads the property's value, applies its look and delete-key
 * settings, and keeps a snapshot of Value for Escape. String values are loaded as Text; other
 * values are loaded as Value. CommitChanges sends the value, or the text for string-typed
 * properties, through the property's validation and reports results to the grid. It also keeps the
 * last result so a later success can clear an earlier error. Commits run on Enter, Tab, Escape
 * (after restoring the snapshot) and, when RealtimeChange is set, on each value change as
 * non-final.
 */
using System;
using RenbeTra.SmartPropertyGrid;
using RenbeTra.SmartFieldPackEditor.IpAddressPack;
using RenbeTra.SmartFieldPackEditor;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
{
	[ToolboxItem(false)]
	public class PropInPlaceIpAddress : IpAddressEditor, IInPlaceControl
	{

		/// <summary>
		/// Separator width and up-down are set before any owner exists; a PropertyIpAddressLook can
		/// later override ShowUpDown.
		/// </summary>
		public PropInPlaceIpAddress () : base ()
		{
			FieldPack ipAddrSegmentFieldPack = GetFieldPack (IpAddrSegmentFieldPack.FieldPackName);
			if (ipAddrSegmentFieldPack != null)
				ipAddrSegmentFieldPack.FieldSeparatorWidth = 0;

			ShowUpDown = true;
		}

		/// <summary>
		/// This editor has no dropdown container, so it always returns null.
		/// </summary>
		public Control GetDropDownContainer ()
		{
			return null;
		}

		// Implement IInPlaceControl

		object _Value = null;		// Value when InPlaceCtrl becomes visible
		/// <summary>
		/// Set from SetValueFromInPlaceCtrl when a set fails, and passed along with later
		/// notifications, including Valid ones.
		/// </summary>
		PropertyEnumerator _ErrorContext = null;

		/// <summary>
		/// After a failure it holds an error code, so the next valid or unchanged commit sends one
		/// extra notification to clear it.
		/// </summary>
		PropertyValue.ValueValidationResult _LastValidationResult = PropertyValue.ValueValidationResult.InvalidAndRestored;

		public void OnF4 ()
		{
			Focus ();	// To NotifyGotFocus
			DoDropDown ();
		}

		/// <summary>
		/// When it is true, OnValueChanged commits every change with final false. Because of this,
		/// _Value does not move and Escape still returns to the load-time value.
		/// </summary>
		bool _RealtimeChange = false;
		public bool RealtimeChange
		{
			get { return _RealtimeChange; }
			set { _RealtimeChange = value; }
		}

		/// <summary>
		/// Delete is injected only for a writable property. It needs focus first because
		/// keybd_event goes to the focused window. Any other key returns false.
		/// </summary>
		public bool OnParentKeyDown (KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Delete)
			{
				if (!ReadOnly)
				{
					Focus ();									// So we will send deleteKey
					Win32Calls.keybd_event ((byte) Keys.Delete, 0, 0, UIntPtr.Zero);
					return true;
				}
			}
			return false;
		}

		public void RepositionChildren ()
		{
		}


		PropertyEnumerator _OwnerPropertyEnumerator = null;
		/// <summary>
		/// Keeps a clone of the given enumerator. Null clears it, and during RefreshProperties only
		/// the reference is updated; otherwise the control is reloaded and the snapshot is taken
		/// last.
		/// </summary>
		public PropertyEnumerator OwnerPropertyEnumerator
		{
			get { return _OwnerPropertyEnumerator; }
			set 
			{ _OwnerPropertyEnumerator = value == null ? null : (PropertyEnumerator) value.Clone (); 
				if (value == null)
					return;
				if (_OwnerPropertyEnumerator.Property.ParentGrid.IsInsideRefreshProperties)
					return;

				if (!Visible)
					_LastValidationResult = PropertyValue.ValueValidationResult.InvalidAndRestored;

				// String values are assigned as Text; any other value, including null, goes to
				// Value.
				object value2 = _OwnerPropertyEnumerator.Property.Value.GetValue ();
				if (value2 is string)
					Text = value2 as string;
				else
					Value = value2;

				PropertyIpAddressLook lookIpv4 = _OwnerPropertyEnumerator.Property.Value.Look as PropertyIpAddressLook;
				if (lookIpv4 != null)
				{
					NullString = lookIpv4.NullString;
					ShowUpDown = lookIpv4.ShowUpDown;
					ShowCheckBox = lookIpv4.ShowCheckBox;
					ShowDropDown = lookIpv4.ShowDropDown;
					ShowTextBoxButton = lookIpv4.ShowTextBoxButton;
				}
				DisabledForeColor = _OwnerPropertyEnumerator.Property.ParentGrid.DisabledForeColor;

				// Reset before the attribute lookup, so a property without the attribute never
				// inherits the previous property's setting.
				AcceptsDeleteKey = false;
				FieldPackAcceptsDeleteKeyAttribute fpadk = (FieldPackAcceptsDeleteKeyAttribute) _OwnerPropertyEnumerator.Property.Value.GetAttribute (typeof (FieldPackAcceptsDeleteKeyAttribute));
				if (fpadk != null)
					AcceptsDeleteKey = fpadk.AcceptsDeleteKey;

				_Value = Value;
			}
		}

		public bool GoToNextPropertyOnTab (bool forward)
		{
			return true;
		}

		public bool ScrollValueOnDoubleClick (bool forward, ScrollValueOnDoubleClickSource source)
		{
			return false;
		}

		public TextBox TextBox
		{
			get { return null; }
		}

		// OnCloseup has been done in place of here for numerous reason:
		//	- CommitChagne is called numerous time
		//	- Il will be a hard job to find if the user escape or not the dropdown

		public PropertyValue.ValueValidationResult CommitChanges (bool final)
		{
			// Returned unchanged on the recursion exit and when nothing changed.
			PropertyValue.ValueValidationResult result = PropertyValue.ValueValidationResult.InvalidAndRestored;
			PropertyValue pv = _OwnerPropertyEnumerator.Property.Value;
			// Captured so the finally block still reaches a grid if OwnerPropertyEnumerator is
			// cleared during the set.
			PropertyEnumerator ownerPropertyEnumerator = _OwnerPropertyEnumerator;
			SelectedField.EditionInProgress = false;

			object oldValue = pv.GetValue ();
			object newValue = Value;

			try
			{
				_OwnerPropertyEnumerator.Property.ParentGrid.BeginUpdate ();
				_OwnerPropertyEnumerator.Property.ParentGrid.NotifyBeginCommitChanges (new CommitChangesEventArgs (_OwnerPropertyEnumerator, Value, false));
				// A commit raised from a NotifyBeginCommitChanges handler exits here; finally
				// still ends the update and reports the end of the commit.
				if (_OwnerPropertyEnumerator.Property.ParentGrid.IsInsideCommitChangesRecursion)
					return result;              // NB: _OwnerPropertyEnumerator._Property is set to BeforChange in NotifyBeginCommitChanges

				// The change test compares Value, including the null cases, even for string-typed
				// properties.
				if (((newValue == null && oldValue != null) || ((newValue != null && oldValue == null) || (newValue != null && !newValue.Equals (oldValue)))))
				{
					_OwnerPropertyEnumerator.Property.Value.PreviousValue = oldValue;

					PropertyEnumerator tmpErrorContext;
					// String-typed properties receive the editor's Text, not Value. This also
					// changes what finally reports as the new value.
					if (pv.UnderlyingType.Equals (typeof (string)))
					{
						newValue = Text;
						result = pv.SetValueFromInPlaceCtrl (ref newValue, out tmpErrorContext, null);
					}
					else
						result = pv.SetValueFromInPlaceCtrl (ref newValue, out tmpErrorContext, null);
					// Takes the current owner if there is one, else the one captured at entry.
					ownerPropertyEnumerator = (OwnerPropertyEnumerator == null ? ownerPropertyEnumerator : OwnerPropertyEnumerator);
					if (PropertyValue.IsErrorCode (result))
					{
						_ErrorContext = tmpErrorContext;
						if (result == PropertyValue.ValueValidationResult.CategoryOrEventName)
							ownerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation (new ValueValidationEventArgs (ownerPropertyEnumerator, _ErrorContext, Value, PropertyValue.ValueValidationResult.CategoryOrEventName));
						else
							ownerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation (new ValueValidationEventArgs (ownerPropertyEnumerator, _ErrorContext, Value, result, pv.LastExceptionByClient));
					}
					// Value is not reassigned here, so a final commit stores what the editor
					// currently shows as the Escape snapshot.
					if (ownerPropertyEnumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.AutoRestore ||
						result == PropertyValue.ValueValidationResult.Valid)
					{
						if (final)
							_Value = Value;
					}

					if (ownerPropertyEnumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.AutoRestore &&
						result != PropertyValue.ValueValidationResult.Valid)
					{
						// In revert mode a rejected value is reported as InvalidAndRestored, which
						// clears the error display.
						result = PropertyValue.ValueValidationResult.InvalidAndRestored;
						ownerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation (new ValueValidationEventArgs (ownerPropertyEnumerator, _ErrorContext, Value, result));
					}

					// A Valid result after an error is reported once more as Valid before
					// PropertyChanged.
					if (result == PropertyValue.ValueValidationResult.Valid)
					{
						if (PropertyValue.IsErrorCode (_LastValidationResult))
							ownerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation (new ValueValidationEventArgs (ownerPropertyEnumerator, _ErrorContext, Value, result));
						ownerPropertyEnumerator.Property.ParentGrid.NotifyPropertyChanged (new PropertyChangedEventArgs (ownerPropertyEnumerator));
					}
					_LastValidationResult = result;
					ownerPropertyEnumerator.Property.ParentGrid.Refresh ();
				}
				else
				{
					// Nothing changed, so the text is redrawn from the property's display string,
					// and a pending error is reported once as InvalidAndRestored.
					Text = pv.DisplayString;
					if (PropertyValue.IsErrorCode (_LastValidationResult))
					{
						_LastValidationResult = PropertyValue.ValueValidationResult.InvalidAndRestored;
						ownerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation (new ValueValidationEventArgs (ownerPropertyEnumerator, _ErrorContext, Value, _LastValidationResult));
					}
				}
			}
			finally
			{
				// Paired with BeginUpdate above, using the local enumerator, so every exit path
				// ends the update.
				ownerPropertyEnumerator.Property.ParentGrid.EndUpdate ();
				ownerPropertyEnumerator.Property.ParentGrid.NotifyEndCommitChanges (new CommitChangesEventArgs (ownerPropertyEnumerator, newValue, false));
			}
			return result;
		}

		protected override void OnHandleCreated (EventArgs e)
		{
			Cursor = Cursors.Arrow;
			base.OnHandleCreated (e);
		}

		public bool ReadOnly
		{
			get { return _OwnerPropertyEnumerator.Property.Value.IsReadOnly (_OwnerPropertyEnumerator); }
		}

		///////////////////////////////////////////////////////////////////////////////////////

		protected override void OnValueChanged (FieldPack fieldPack, EventArgs eventargs)
		{
			// Commits as non-final, so the property follows each edit while the Escape snapshot
			// stays put.
			if (_RealtimeChange)
				CommitChanges (false);
			base.OnValueChanged (fieldPack, eventargs);
		}

		/// <summary>
		/// Returns true when the point lies in the drawn area of the extremity button pack, and
		/// false when that pack is absent.
		/// </summary>
		public bool OnForbidClickThrough (Point pt)
		{
			FieldPack extremityButtonsFieldPack = GetFieldPack (ExtremityButtonPack.FieldPackName);
			if (extremityButtonsFieldPack != null)
				return extremityButtonsFieldPack.CurrentlyDisplayedAtRect.Contains (pt);
			return false;
		}

		/// <summary>
		/// Enter and Tab commit as final and refocus. An error in Animated mode consumes the key,
		/// so the grid stays on this property. Escape restores the snapshot and commits it as
		/// final, and the key still reaches the base class.
		/// </summary>
		protected override bool ProcessDialogKey(Keys keyData)
		{
			Keys key = (keyData & Keys.KeyCode);
			if (key == Keys.Enter)
			{
				PropertyValue.ValueValidationResult result = CommitChanges (true);
				Focus ();
				if (PropertyValue.IsErrorCode (result) && _OwnerPropertyEnumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.Animated)
					return true;
			}
			else if (key == Keys.Tab)
			{
				PropertyValue.ValueValidationResult result = CommitChanges (true);
				bool b = Focus ();
				if (PropertyValue.IsErrorCode (result) && _OwnerPropertyEnumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.Animated)
					return true;
			}
			else if (key == Keys.Escape)
			{
				SelectedField.EditionInProgress = false;
				Value = _Value;
				PropertyValue.ValueValidationResult result = CommitChanges (true);
			}
			return base.ProcessDialogKey (keyData);
		}

		/// <summary>
		/// Drawing goes through the grid's DrawManager, so an owner must be assigned; pressed,
		/// hover and selected are not passed on.
		/// </summary>
		public override void DrawCheckBox (CheckboxField field, Graphics graphics, Rectangle buttonRect, bool drawPressed, bool drawHoverEffect, bool selected)
		{
			OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawCheckBox (graphics, this, buttonRect, field.Checked, field.OwnerFieldPack.Enabled, PropertyValue.DrawValueIn.Column);
		}

		public override void DrawDropDownButton (Graphics graphics, Rectangle buttonRect, bool drawPressed, bool drawHoverEffect, bool enabled, bool clickable)
		{
			OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawDropDownButton (graphics, this, true, buttonRect, drawPressed, drawHoverEffect, PropertyValue.DrawValueIn.Column);
		}

		public override void DrawUpDownButton (Graphics graphics, Rectangle buttonRect, UpDownButtonField.ButtonID pushedButton, UpDownButtonField.ButtonID overButton, bool enabled, bool clickable)
		{
			OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawUpDownButton (graphics, this, buttonRect, pushedButton, overButton);
		}

		protected override void OnLostFocus(EventArgs e)
		{
			// The base handler runs first; reselecting the first editable field then ends any edit
			// in progress inside a field.
			base.OnLostFocus (e);
			SelectFirstEditableField ();			// Need to send a WM_KILLFOCUS to fields owning Edit
			RecalcLayout ();
		}
	}
}
