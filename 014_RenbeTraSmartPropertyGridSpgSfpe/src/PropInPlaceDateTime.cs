/*
 * Adapts a date/time field-pack picker to serve as the in-place editor of a property grid cell.
 * Assigning OwnerPropertyEnumerator loads the property's value, look, culture and date range into
 * the control and keeps a snapshot of the loaded value. CommitChanges sends the edited value
 * through the property's validation and reports the outcome to the grid. It also keeps the last
 * result, so a later success or unchanged commit can clear an earlier error. Enter and Tab commit.
 * Escape puts the snapshot back and commits it. While the calendar dropdown is open, every value
 * change is committed at once, and the hook callbacks close the popup when focus leaves it.
 */
using System;
using RenbeTra.SmartFieldPackEditor.DateTimePack;
using RenbeTra.SmartFieldPackEditor;
using System.ComponentModel;
using RenbeTra.SmartFieldPackEditor.IpAddressPack;
using System.Windows.Forms;
using System.Drawing;
using RenbeTra.SmartFieldPackEditor.TimePack;
using DateTimePicker = RenbeTra.SmartFieldPackEditor.DateTimePack.DateTimePicker;

namespace RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
{
	/// <summary>
	/// The two hook listener interfaces route focus messages to OnListenMessageHook and mouse
	/// messages to OnListenMouseHook below.
	/// </summary>
	[ToolboxItem(false)]
	public class PropInPlaceDateTime : DateTimePicker, IInPlaceControl, IMessageHookListener, IMouseHookListener
	{

		public PropInPlaceDateTime () : base ()
		{
		}

		public void OnF4 ()
		{
			Focus ();	// To NotifyGotFocus
			DoDropDown ();
		}

		/// <summary>
		/// Backed by _SetValueOnCloseup. When it is true, OnValueChanged commits every value change
		/// as final, not only changes made while the dropdown is open.
		/// </summary>
		public bool RealtimeChange
		{
			get { return _SetValueOnCloseup; }
			set { _SetValueOnCloseup = value; }
		}

		/// <summary>
		/// Handles Delete only, and only for a writable property. Focus is taken first because
		/// keybd_event injects the key into whatever window has focus. Returning true tells the
		/// caller the key was handled. Any other key, or a read-only property, returns false.
		/// </summary>
		public bool OnParentKeyDown (KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Delete)
			{
				if (!ReadOnly)
				{
					Focus ();
					Win32Calls.keybd_event ((byte) Keys.Delete, 0, 0, UIntPtr.Zero);
					return true;
				}
			}
			return false;
		}

		public void RepositionChildren ()
		{
		}

		/// <summary>
		/// Escape writes this back into Value. CommitChanges replaces it only after a final commit
		/// that is valid or auto-restored.
		/// </summary>
		object _Value = null;		// Value when InPlaceCtrl becomes visible
		/// <summary>
		/// Set from SetValueFromInPlaceCtrl when a set fails. It is passed along with later
		/// notifications as well, including Valid ones.
		/// </summary>
		PropertyEnumerator _ErrorContext = null;

		bool _SetValueOnCloseup = false;

		DropDownContainer _DropDownContainer = null;

		/// <summary>
		/// Holds an error code after a failed commit. When the next commit is valid, or finds
		/// nothing changed, the grid gets an extra notification so it can drop the error state.
		/// </summary>
		PropertyValue.ValueValidationResult _LastValidationResult = PropertyValue.ValueValidationResult.InvalidAndRestored;

		PropertyEnumerator _OwnerPropertyEnumerator = null;
		/// <summary>
		/// Keeps a clone of the given enumerator. Null clears it, and during RefreshProperties only
		/// the reference is updated. Otherwise the whole control is reloaded, and the snapshot is
		/// taken last so it matches what the editor shows.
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

				Value = _OwnerPropertyEnumerator.Property.Value.GetValue ();
				// The clear button appears only when the property type is not exactly DateTime.
				// For example, a DateTime? property compares unequal to typeof(DateTime), so it
				// gets the button.
				ShowCalendarClearButton = !_OwnerPropertyEnumerator.Property.Value.PropertyDescriptor.PropertyType.Equals (typeof (DateTime));
				ShowCalendarTodayButton = true;
				DisabledForeColor = _OwnerPropertyEnumerator.Property.ParentGrid.DisabledForeColor;

				// Format and button settings change only when the look is a PropertyDateTimeLook;
				// otherwise earlier settings stay.
				PropertyDateTimeLook lookDatTim = _OwnerPropertyEnumerator.Property.Value.Look as PropertyDateTimeLook;
				if (lookDatTim != null)
				{
					CustomFormat = lookDatTim.CustomFormat;
					Format = lookDatTim.Format;
					NullString = lookDatTim.NullString;
					ShowCheckBox = lookDatTim.ShowCheckBox;
					ShowUpDown = lookDatTim.ShowUpDown;
					ShowDropDown = lookDatTim.ShowDropDown;
					ShowTextBoxButton = lookDatTim.ShowTextBoxButton;
				}

				{	//*** Specifics
					PropertyValue pv = _OwnerPropertyEnumerator.Property.Value;
					// When the edited object is itself a DateTimePicker, its culture and range are
					// copied. Editing its MinDate or MaxDate skips the range copy, so the new
					// bound is not clamped by the current bounds.
					if (pv.TargetInstance is DateTimePicker)
					{
						DateTimePicker dateTimePicker = pv.TargetInstance as DateTimePicker;
						CultureInfo = dateTimePicker.CultureInfo;
						if (!pv.PropertyDescriptor.Name.Equals ("MinDate") && !pv.PropertyDescriptor.Name.Equals ("MaxDate"))
						{
							MinDate = dateTimePicker.MinDate;
							MaxDate = dateTimePicker.MaxDate;
						}
					}
					else
						CultureInfo = pv.CultureInfo;
					// Without the attribute, AcceptsDeleteKey keeps whatever value it had before.
					FieldPackAcceptsDeleteKeyAttribute fpadk = (FieldPackAcceptsDeleteKeyAttribute) pv.GetAttribute (typeof (FieldPackAcceptsDeleteKeyAttribute));
					if (fpadk != null)
						AcceptsDeleteKey = fpadk.AcceptsDeleteKey;
				}

				_Value = Value;
			}
		}

		public bool GoToNextPropertyOnTab (bool forward)
		{
			return true;
		}

		public bool ScrollValueOnDoubleClick(bool forward, ScrollValueOnDoubleClickSource source)
		{
			return false;
		}

		public TextBox TextBox
		{
			get { return null; }
		}

		///////////////////////////////////////////////////////////////////////////////////////
		// OnCloseup has been done in place of here for numerous reason:
		//	- CommitChagne is called numerous time
		//	- Il will be a hard job to find if the user escape or not the dropdown

		public PropertyValue.ValueValidationResult CommitChanges (bool final)
		{
			// Returned unchanged on the recursion exit and when the value did not change.
			PropertyValue.ValueValidationResult result = PropertyValue.ValueValidationResult.InvalidAndRestored;
			// Captured at entry so the notifications and the finally block still reach a grid if
			// OwnerPropertyEnumerator is cleared during the set.
			PropertyValue pv = _OwnerPropertyEnumerator.Property.Value;
			PropertyEnumerator ownerPropertyEnumerator = _OwnerPropertyEnumerator;
			// SelectedField must be non-null here; the Escape handler clears it only after its own
			// commit.
			SelectedField.EditionInProgress = false;

			object oldValue = pv.GetValue ();
			object newValue = Value;

			try
			{
				// Paired with EndUpdate in finally, so every path out, including the early return,
				// ends the update.
				_OwnerPropertyEnumerator.Property.ParentGrid.BeginUpdate ();
				_OwnerPropertyEnumerator.Property.ParentGrid.NotifyBeginCommitChanges (new CommitChangesEventArgs (_OwnerPropertyEnumerator, Value, false));
				// A commit raised from a handler of NotifyBeginCommitChanges returns
				// InvalidAndRestored at once; the finally block still ends the update and raises
				// NotifyEndCommitChanges.
				if (_OwnerPropertyEnumerator.Property.ParentGrid.IsInsideCommitChangesRecursion)
					return result;              // NB: _OwnerPropertyEnumerator._Property is set to BeforChange in NotifyBeginCommitChanges

				// A change is null to value, value to null, or two non-null values that Equals
				// reports as different. Two equal DateTime values take the else branch.
				if (((newValue == null && oldValue != null) || ((newValue != null && oldValue == null) || (newValue != null && !newValue.Equals (oldValue)))))
				{
					_OwnerPropertyEnumerator.Property.Value.PreviousValue = oldValue;

					PropertyEnumerator tmpErrorContext;
					// newValue is passed by ref, so finally reports whatever the setter left in
					// it.
					result = pv.SetValueFromInPlaceCtrl (ref newValue, out tmpErrorContext, null);
					// Takes the current owner if there is one, else the one captured at entry.
					ownerPropertyEnumerator = (OwnerPropertyEnumerator == null ? ownerPropertyEnumerator : OwnerPropertyEnumerator);
					if (PropertyValue.IsErrorCode (result))
					{
						_ErrorContext = tmpErrorContext;
						// CategoryOrEventName is reported without the client exception; every
						// other error code carries pv.LastExceptionByClient.
						if (result == PropertyValue.ValueValidationResult.CategoryOrEventName)
							ownerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation (new ValueValidationEventArgs (ownerPropertyEnumerator, _ErrorContext, Value, PropertyValue.ValueValidationResult.CategoryOrEventName));
						else
							ownerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation (new ValueValidationEventArgs (ownerPropertyEnumerator, _ErrorContext, Value, result, pv.LastExceptionByClient));
					}
					// Reloading from the property makes the editor show either the accepted value
					// or the restored old one. Only a final commit moves the Escape snapshot
					// there.
					if (ownerPropertyEnumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.AutoRestore ||
						result == PropertyValue.ValueValidationResult.Valid)
					{
						Value = pv.GetValue ();
						if (final)
							_Value = Value;
					}

					if (ownerPropertyEnumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.AutoRestore &&
						result != PropertyValue.ValueValidationResult.Valid)
					{
						// In revert mode a rejected value is reported as InvalidAndRestored, since
						// the editor already shows the last valid value again.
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
					// and any pending error is reported once as InvalidAndRestored.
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
				// Uses the local enumerator rather than the field, so it works on the recursion
				// exit and after the owner changes.
				ownerPropertyEnumerator.Property.ParentGrid.EndUpdate ();
				ownerPropertyEnumerator.Property.ParentGrid.NotifyEndCommitChanges (new CommitChangesEventArgs (ownerPropertyEnumerator, newValue, false));
			}
			return result;
		}

		protected override void OnHandleCreated(EventArgs e)
		{
			Cursor = Cursors.Arrow;
			base.OnHandleCreated(e);
		}

		/// <summary>
		/// Asks the property on every read, so an owner must already be assigned.
		/// </summary>
		public bool ReadOnly
		{
			get { return _OwnerPropertyEnumerator.Property.Value.IsReadOnly(_OwnerPropertyEnumerator); }
		}

		/// <summary>
		/// The cast assumes the popup content is a MonthCalendarDropDown. Setting GWLP_HWNDPARENT
		/// makes the popup owned by this control's parent window. The grid records this control as
		/// its active in-place control until the popup hides. VisibleChanged is subscribed on each
		/// opening and removed when the popup hides, so handlers do not accumulate.
		/// </summary>
		protected override void OnDropDown (DropDownEventArgs eventargs)
		{
			_DropDownContainer = eventargs.DropDownContainer;
			(_DropDownContainer.ContentControl as MonthCalendarDropDown).AutoUpdateDateTimePicker = false;
			IntPtr realParent = Win32Calls.SetWindowLongPtr (_DropDownContainer.Handle, -8, Parent.Handle);	// GWLP_HWNDPARENT
			_OwnerPropertyEnumerator.Property.InPlaceCtrlInAction = this;
			_OwnerPropertyEnumerator.Property.ParentGrid.SetDropDownTopWindow (_DropDownContainer);

			eventargs.DropDownContainer.CancelMessageHook ();
			eventargs.DropDownContainer.VisibleChanged += new EventHandler (OnDropDownContainerVisibleChanged);
			base.OnDropDown (eventargs);
		}

		/// <summary>
		/// Removing a freshly built delegate works because delegates compare equal by target and
		/// method.
		/// </summary>
		void OnDropDownContainerVisibleChanged (object sender, EventArgs e)
		{
			if (!(sender as Control).Visible)       // In fact, sender is alway a DropDownContainer...
			{
				_OwnerPropertyEnumerator.Property.InPlaceCtrlInAction = null;
				(sender as Control).VisibleChanged -= new EventHandler (OnDropDownContainerVisibleChanged);
			}
		}

		/// <summary>
		/// Clearing _DropDownContainer first stops OnValueChanged from committing (unless
		/// RealtimeChange is set) and makes the focus hook ignore messages. Focus on the form then
		/// goes back to Parent.
		/// </summary>
		protected override void OnCloseUp (DropDownEventArgs eventargs)
		{
			_DropDownContainer = null;
			_OwnerPropertyEnumerator.Property.ParentGrid.SetDropDownTopWindow (null);
			_OwnerPropertyEnumerator.Property.ParentGrid.OnInPlaceCtrlFinishedEdition ();
			Form parentForm = FindForm ();
			if (parentForm != null)
				parentForm.ActiveControl = Parent;
			base.OnCloseUp (eventargs);
		}

		/// <summary>
		/// Commits as final, so a date picked in the open calendar reaches the property and becomes
		/// the Escape snapshot when valid.
		/// </summary>
		protected override void OnValueChanged (FieldPack fieldPack, EventArgs eventargs)
		{
			if (_DropDownContainer != null || _SetValueOnCloseup)
				CommitChanges (true);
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

		///////////////////////////////////////////////////////////////////////////////////////

		public bool OnListenMessageHook (Control control, uint message, IntPtr wParam, IntPtr lParam)
		{
			// 0x8 is WM_KILLFOCUS, and wParam is the window gaining focus. The popup closes only
			// when focus leaves a control inside it for a window that is neither the popup nor one
			// of its descendants. Returning false lets the message continue.
			if (message == 0x8 && control != null)      // Focus changed
			{
				if (_DropDownContainer != null)
				{
					if (_DropDownContainer.Contains (control))
					{
						Control coFocus = Control.FromHandle (wParam);
						if (coFocus != _DropDownContainer)
						{
							if (!Win32Calls.IsChild (_DropDownContainer.Handle, wParam))
								CloseDropDown (true);
						}
					}
				}
			}
			return false;
		}

		/// <summary>
		/// Set by every mouse hook callback and cleared by the next OnMouseDown, which is then
		/// skipped without reaching the base class.
		/// </summary>
		bool _bMouseDoucbleDown = false;
		public bool OnListenMouseHook (Control control, uint message, Point pt, uint hitTest)
		{
			_bMouseDoucbleDown = true;
			return false;				// Continue a process message
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			if (_bMouseDoucbleDown)
			{
				_bMouseDoucbleDown = false;
				return;
			}
			base.OnMouseDown(e);
		}

		//////////////////////////////

		protected override void OnLostFocus(EventArgs e)
		{
			// The base handler runs before the first editable field is reselected and the layout
			// recalculated.
			base.OnLostFocus (e);
			SelectFirstEditableField ();			// Need to send a WM_KILLFOCUS to fields owning Edit
			RecalcLayout ();
		}

		public Control GetDropDownContainer()
		{
			return _DropDownContainer;		// To block parent Grid to clear _InPlaceCtrlInAction
		}

		/// <summary>
		/// Enter and Tab commit as final and refocus, and the key still goes to the base class
		/// unless the result is an error in Animated mode. Escape restores the snapshot and commits
		/// it, so a property changed during this edit gets its load-time value back. SelectedField
		/// is cleared only after that commit, because CommitChanges uses it. BeginUpdate and
		/// EndUpdate bracket the Escape steps.
		/// </summary>
		protected override bool ProcessDialogKey(Keys keyData)
		{
			Keys key = (keyData & Keys.KeyCode);
			if (key == Keys.Enter)
			{
				PropertyValue.ValueValidationResult result = CommitChanges (true);
				Focus ();
				// With Animated, a rejected value consumes the key so the grid does not move to
				// another property.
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
				BeginUpdate ();
				SelectedField.EditionInProgress = false;
				Value = _Value;
				PropertyValue.ValueValidationResult result = CommitChanges (true);
				SelectedField = null;
				EndUpdate ();
			}
			return base.ProcessDialogKey(keyData);
		}

		/// <summary>
		/// Drawing goes through the grid's DrawManager and needs an owner. The pressed, hover and
		/// selected flags are not passed on.
		/// </summary>
		public override void DrawCheckBox (CheckboxField field, Graphics graphics, Rectangle buttonRect, bool drawPressed, bool drawHoverEffect, bool selected)
		{
			OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawCheckBox (graphics, this, buttonRect, field.Checked, field.OwnerFieldPack.Enabled, PropertyValue.DrawValueIn.Column);
		}

		/// <summary>
		/// The enabled and clickable flags are not passed on; the button is always drawn with true
		/// in that position.
		/// </summary>
		public override void DrawDropDownButton (Graphics graphics, Rectangle buttonRect, bool drawPressed, bool drawHoverEffect, bool enabled, bool clickable)
		{
			OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawDropDownButton (graphics, this, true, buttonRect, drawPressed, drawHoverEffect, PropertyValue.DrawValueIn.Column);
		}

		public override void DrawUpDownButton (Graphics graphics, Rectangle buttonRect, UpDownButtonField.ButtonID pushedButton, UpDownButtonField.ButtonID overButton, bool enabled, bool clickable)
		{
			OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawUpDownButton (graphics, this, buttonRect, pushedButton, overButton);
		}
	}
}
