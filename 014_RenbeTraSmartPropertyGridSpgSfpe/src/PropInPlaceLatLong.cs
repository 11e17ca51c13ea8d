using System;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;
using System.Drawing;
using System.Globalization;
using Microsoft.Win32;
using RenbeTra.SmartPropertyGrid;
using RenbeTra.SmartPropertyGrid.DefaultInPlaceControls;
using RenbeTra.SmartFieldPackEditor;

namespace RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
{
	/// <summary>
	/// PropInPlaceLatLong is the InPlaceControl to edit a LatLong property value
	/// </summary>
	[ToolboxItem(false)]
	public class PropInPlaceLatLong : RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatLongEditor, RenbeTra.SmartPropertyGrid.IInPlaceControl
	{
		/// <summary>
		/// For a latitude-only or longitude-only look this holds whichever single value is shown;
		/// Escape restores it through CurrentValue_LatitudeAndLongitude.
		/// </summary>
		private object PreviousValue_Latitude;
		private object PreviousValue_Longitude;
		private PropertyEnumerator Property_InvalidValue_SetReason;
		private PropertyLatLongLook LLook;
		private PropertyEnumerator Property_OwnerPropertyEnumerator;
		/// <summary>
		/// Last validation result sent to the grid. An error here means the grid is showing an
		/// invalid state, so a later successful or unchanged commit must send a reset notification.
		/// </summary>
		private PropertyValue.ValueValidationResult htVE = PropertyValue.ValueValidationResult.InvalidAndRestored;

		#region constructor
		/// <summary>
		/// Initializes a new instance of the PropInPlaceLatLong class.
		/// </summary>
		public PropInPlaceLatLong()
		{
			this.ShowUpDown = true;
		}
		#endregion

		#region misc.

		/// <summary>
		/// Called when the grid needs a DropDown container to display the ComboBox or ListBox when the user click on drop down button,
		/// or when the program calls grid.ShowDropDownEditor method.
		/// </summary>
		public Control GetDropDownContainer()
		{
			return null;
		}
		/// <summary>
		/// Called when the user press F4
		/// </summary>
		public void OnF4()
		{
			this.Focus();
			DoDropDown();
		}
		private bool _RealtimeChange = false;
		/// <summary>
		/// Get/Set wether or not to change the grid value immediately an editing field has changed
		/// </summary>
		public bool RealtimeChange
		{
			get
			{
				return this._RealtimeChange;
			}
			set
			{
				this._RealtimeChange = value;
			}
		}

		/// <summary>
		/// Called when the user press keys while the grid has focus and this control does not
		/// </summary>
		/// <param name="e">Contains the event data.</param>
		/// <returns>true to not pass to the next keyevent handler (not reach the grid), false otherwise</returns>
		public bool OnParentKeyDown(System.Windows.Forms.KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Delete)
			{
				if (ReadOnly == false)
				{
					this.Focus();

					// Delete is sent again as a synthetic keystroke after focus moves here, so the
					// focused field handles it as if it were typed.
					Win32Calls.keybd_event((byte)Keys.Delete, 0, 0, UIntPtr.Zero);

					return true;
				}
			}

			return false;
		}

		/// <summary>
		/// Called when the grid asks the control to reposition its child controls.
		/// </summary>
		public void RepositionChildren()
		{
		}

		/// <summary>
		/// Gets/Sets the ownerenumerator
		/// </summary>
		public PropertyEnumerator OwnerPropertyEnumerator
		{
			get { return this.Property_OwnerPropertyEnumerator; }
			set
			{
				// The enumerator is cloned so the stored position stays fixed if the caller later
				// moves its own enumerator.
				this.Property_OwnerPropertyEnumerator = (value != null ? (PropertyEnumerator)value.Clone() : null);

				if (value == null) return;
				// While the grid refreshes its properties, the look and the values are not
				// reloaded; only the enumerator is kept.
				if (this.Property_OwnerPropertyEnumerator.Property.ParentGrid.IsInsideRefreshProperties) return;

				// A hidden control begins a new edit session, so an error state left over from an
				// earlier property must not carry into it.
				if (this.Visible == false)
					this.htVE = PropertyValue.ValueValidationResult.InvalidAndRestored;

				// we set the disabled fore color :
				this.DisabledForeColor = this.Property_OwnerPropertyEnumerator.Property.ParentGrid.DisabledForeColor;

				this.LLook = this.Property_OwnerPropertyEnumerator.Property.Value.Look as PropertyLatLongLook;
				if (this.LLook != null)
				{
					// we retrieve the way thye look has to be done :
					this.ShowCheckBox = this.LLook.ShowCheckBox		;
					this.ShowUpDown = this.LLook.ShowUpDown			;
					this.ShowDropDown = this.LLook.ShowDropDown		;
					this.ShowTextBoxButton = this.LLook.ShowTextBoxButton;
					this.VisibleFields = this.LLook.VisibleFields;

					// we affect the values :
					PropertyValue pValue = this.Property_OwnerPropertyEnumerator.Property.Value;
					if ( this.LLook.LatLongContent == LatLongContent.Latitude )
					{
						// only latitude :
						this.LatitudeVisibility = true;
						this.LongitudeVisibility = false;

						// we set the precision :
						this.LatitudePrecision = this.LLook.LatitudePrecision;

						// we set the latitude value :
						object temp = pValue.GetValue();
						// Values that are not IConvertible are turned into decimal through the
						// property's TypeConverter, because the field packs edit numbers. Null is
						// passed on unchanged and shows the look's null string.
						if (temp != null && !(temp is IConvertible) && pValue.TypeConverter.CanConvertTo(typeof(decimal)))
							temp = pValue.TypeConverter.ConvertTo(pValue.GetTypeDescriptorContext(this.Property_OwnerPropertyEnumerator), pValue.CultureInfo, temp, typeof(decimal));
						this.Latitude = temp;
						// Snapshot taken after assignment, so Escape restores the value as the
						// editor holds it, not the raw property value.
						this.PreviousValue_Latitude = this.Latitude;

						// we set some graphical layout properties :
						RenbeTra.SmartFieldPackEditor.FieldPack fieldPack = this.GetFieldPack(RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatitudeFieldPack.FieldPackName);
						fieldPack.FieldSeparatorWidth = 0;
						fieldPack.NullString = this.LLook.LatitudeNullString;
						FieldPackAcceptsDeleteKeyAttribute attdk = (FieldPackAcceptsDeleteKeyAttribute)this.Property_OwnerPropertyEnumerator.Property.Value.GetAttribute(typeof(FieldPackAcceptsDeleteKeyAttribute));
						this.LatitudeAcceptsDeleteKey = (attdk != null && attdk.AcceptsDeleteKey);
						return;

					}
					else if (this.LLook.LatLongContent == LatLongContent.Longitude)
					{
						// only longitude :
						this.LatitudeVisibility = false;
						this.LongitudeVisibility = true;

						// we set the precision :
						this.LongitudePrecision = this.LLook.LongitudePrecision;

						// we set the longitude value :
						object temp = pValue.GetValue();
						if (temp != null && !(temp is IConvertible) && pValue.TypeConverter.CanConvertTo(typeof(decimal)))
							temp = pValue.TypeConverter.ConvertTo(pValue.GetTypeDescriptorContext(this.Property_OwnerPropertyEnumerator), pValue.CultureInfo, temp, typeof(decimal));
						this.Longitude = temp;
						// With only the longitude shown, its snapshot is still stored in
						// PreviousValue_Latitude. Escape restores it through
						// CurrentValue_LatitudeAndLongitude, which maps to Longitude in this mode.
						this.PreviousValue_Latitude = this.Longitude;

						// we set some graphical layout properties :
						RenbeTra.SmartFieldPackEditor.FieldPack fieldPack = this.GetFieldPack(RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LongitudeFieldPack.FieldPackName);
						fieldPack.FieldSeparatorWidth = 0;
						fieldPack.NullString = this.LLook.LongitudeNullString;
						FieldPackAcceptsDeleteKeyAttribute attdk = (FieldPackAcceptsDeleteKeyAttribute)this.Property_OwnerPropertyEnumerator.Property.Value.GetAttribute(typeof(FieldPackAcceptsDeleteKeyAttribute));
						this.LongitudeAcceptsDeleteKey = (attdk != null && attdk.AcceptsDeleteKey);
						return;
					}
					else
					{
						// both latitude and longitude :
						this.LatitudeVisibility = true;
						this.LongitudeVisibility = true;

						// we set the precision :
						this.LatitudePrecision = this.LLook.LatitudePrecision;
						this.LongitudePrecision = this.LLook.LongitudePrecision;

						// we set the latitude value :
						object tempVal = pValue.GetValue();
						if (tempVal != null && !(tempVal is IConvertible) && pValue.TypeConverter.CanConvertTo(typeof(decimal)))
							tempVal = pValue.TypeConverter.ConvertTo(pValue.GetTypeDescriptorContext(this.Property_OwnerPropertyEnumerator), pValue.CultureInfo, tempVal, typeof(decimal));
						this.Latitude = tempVal;
						
						// we set the longitude value :
						PropertyValue longiProp = (PropertyValue)this.Property_OwnerPropertyEnumerator.Property.GetValue(PropertyGridSubPropertyNames.LongitudeSubPropertyName);
						tempVal = longiProp.GetValue();
						if (tempVal != null && !(tempVal is IConvertible) && longiProp.TypeConverter.CanConvertTo(typeof(decimal)))
							tempVal = longiProp.TypeConverter.ConvertTo(longiProp.GetTypeDescriptorContext(this.Property_OwnerPropertyEnumerator), longiProp.CultureInfo, tempVal, typeof(decimal));
						this.Longitude = tempVal;;

						this.PreviousValue_Latitude = this.Latitude;
						this.PreviousValue_Longitude = this.Longitude;

						// we set some graphical layout properties :
						RenbeTra.SmartFieldPackEditor.FieldPack fieldPack = this.GetFieldPack(RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LatitudeFieldPack.FieldPackName);
						fieldPack.FieldSeparatorWidth = 0;
						fieldPack.NullString = this.LLook.LatitudeNullString;
						FieldPackAcceptsDeleteKeyAttribute attdk = (FieldPackAcceptsDeleteKeyAttribute)this.Property_OwnerPropertyEnumerator.Property.Value.GetAttribute(typeof(FieldPackAcceptsDeleteKeyAttribute));
						this.LatitudeAcceptsDeleteKey = (attdk != null && attdk.AcceptsDeleteKey);
						fieldPack = this.GetFieldPack(RenbeTra.SmartFieldPackEditor.LatitudeLongitude.LongitudeFieldPack.FieldPackName);
						fieldPack.FieldSeparatorWidth = 0;
						fieldPack.NullString = this.LLook.LongitudeNullString;
						attdk = (FieldPackAcceptsDeleteKeyAttribute)longiProp.GetAttribute(typeof(FieldPackAcceptsDeleteKeyAttribute));
						this.LongitudeAcceptsDeleteKey = (attdk != null && attdk.AcceptsDeleteKey);
					}
				}
			}
		}

		/// <summary>
		/// SpecifiesWhether focus should be moved to the next control when the TAB key is pressed. forward is false if the SHIFT key was pressed.
		/// </summary>
		public bool GoToNextPropertyOnTab(bool forward)
		{
			return true;
		}

		/// <summary>
		/// Called when the user click twice on the grid value to let this control preform the scroll value feature.
		/// </summary>
		public bool ScrollValueOnDoubleClick(bool forward, ScrollValueOnDoubleClickSource source)
		{
			return false;
		}

		/// <summary>
		/// Gets the TextBox used by this inplace control or null if no TextBox used.
		/// </summary>
		public TextBox TextBox
		{
			get { return null; }
		}

		/// <summary>
		/// Commits any changes made in the inplaceControl to the property value
		/// </summary>
		public PropertyValue.ValueValidationResult CommitChanges(bool final)
		{
			// Both single-value modes go through the latitude path. That path reads and writes
			// CurrentValue_LatitudeAndLongitude, which points at whichever value is shown.
			if (LLook.LatLongContent == LatLongContent.Latitude)
				return Property_CommitChanges_Latitude(final);
			else if (LLook.LatLongContent == LatLongContent.Longitude)
				return Property_CommitChanges_Latitude(final);
			else
			{
				PropertyValue.ValueValidationResult res1 = Property_CommitChanges_Latitude(final);
				// The longitude is not committed once the latitude reports an error, so the two
				// values are never committed half-validated in the wrong order.
				if (PropertyValue.IsErrorCode(res1)) return res1;
				return Property_CommitChanges_Longitude(final);
			}
		}

		PropertyValue.ValueValidationResult Property_CommitChanges_Longitude(bool forceGridValueUpdate)
		{
			PropertyValue.ValueValidationResult res = PropertyValue.ValueValidationResult.InvalidAndRestored;
			PropertyValue pvLongitude = this.Property_OwnerPropertyEnumerator.Property.GetValue(PropertyGridSubPropertyNames.LongitudeSubPropertyName);
			PropertyEnumerator pe = this.Property_OwnerPropertyEnumerator;
			// Ending the field edit first makes the Longitude read below return the typed value
			// instead of an edit still in progress.
			this.SelectedField.EditionInProgress = false;

			object oOldValue = pvLongitude.GetValue();
			object oValueToTest = Convert(pvLongitude, this.Longitude);

			try
			{
				this.Property_OwnerPropertyEnumerator.Property.ParentGrid.BeginUpdate();
				this.Property_OwnerPropertyEnumerator.Property.ParentGrid.NotifyBeginCommitChanges(new CommitChangesEventArgs(this.Property_OwnerPropertyEnumerator, this.CurrentValue_LatitudeAndLongitude, false));
				// When the grid reports a nested commit, the method returns InvalidAndRestored without writing.
				// The finally block still balances BeginUpdate and sends the end notification.
				if (this.Property_OwnerPropertyEnumerator.Property.ParentGrid.IsInsideCommitChangesRecursion)
					return res;

				// A value is written only when it differs from the stored one, with null counted
				// as its own value. Writing an equal value would raise a change notification for
				// nothing.
				if ((oValueToTest == null && oOldValue != null) || (oValueToTest != null && oOldValue == null) || (oValueToTest != null && !oValueToTest.Equals(oOldValue)))
				{
					this.Property_OwnerPropertyEnumerator.Property.Value.PreviousValue = oOldValue;
					PropertyEnumerator valueSetReason;
					res = pvLongitude.SetValueFromInPlaceCtrl(ref oValueToTest, out valueSetReason, PropertyGridSubPropertyNames.LongitudeSubPropertyName);
					// Setting the value can reset the owner enumerator through grid callbacks, so
					// the local copy taken earlier is used when it has become null.
					pe = (this.Property_OwnerPropertyEnumerator == null ? pe : this.Property_OwnerPropertyEnumerator);
					if (PropertyValue.IsErrorCode(res))
					{
						this.Property_InvalidValue_SetReason = valueSetReason;

						if (res == PropertyValue.ValueValidationResult.CategoryOrEventName)
						{
							pe.Property.ParentGrid.NotifyValueValidation(new ValueValidationEventArgs(pe, this.Property_InvalidValue_SetReason, oValueToTest, PropertyValue.ValueValidationResult.CategoryOrEventName));
						}
						else
						{
							pe.Property.ParentGrid.NotifyValueValidation(new ValueValidationEventArgs(pe, this.Property_InvalidValue_SetReason, oValueToTest, res, pvLongitude.LastExceptionByClient));
						}
					}

					// Under AutoRestore the editor takes whatever the property now holds,
					// even after an error. A final commit also moves the Escape snapshot forward.
					if ((pe.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.AutoRestore
						|| res == PropertyValue.ValueValidationResult.Valid))
					{
						this.Longitude = pvLongitude.GetValue();

						// in this case as longitude value is commit, we commit too but, if he true value is not OK, we will for a value with previous commit :
						if (forceGridValueUpdate)
						{
							this.PreviousValue_Longitude = this.Longitude;
						}
					}
					if ((pe.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.AutoRestore
						&& res != PropertyValue.ValueValidationResult.Valid))
					{
						// Under AutoRestore the error is reported as InvalidAndRestored, so callers
						// such as ProcessDialogKey do not block leaving the field.
						res = PropertyValue.ValueValidationResult.InvalidAndRestored;
						pe.Property.ParentGrid.NotifyValueValidation(new ValueValidationEventArgs(pe, this.Property_InvalidValue_SetReason, oValueToTest, res));
					}

					if (res == PropertyValue.ValueValidationResult.Valid)
					{
						// A clear notification goes out only when an error had been shown before,
						// so the grid can drop its error display.
						if (PropertyValue.IsErrorCode(this.htVE)) pe.Property.ParentGrid.NotifyValueValidation(new ValueValidationEventArgs(pe, this.Property_InvalidValue_SetReason, oValueToTest, res));
						pe.Property.ParentGrid.NotifyPropertyChanged(new PropertyChangedEventArgs(pe, PropertyGridSubPropertyNames.LongitudeSubPropertyName));
					}

					this.htVE = res;
					pe.Property.ParentGrid.Refresh();
				}
				else if (PropertyValue.IsErrorCode(this.htVE))
				{
					// in this case we must reset the grid validation service :
					this.htVE = PropertyValue.ValueValidationResult.InvalidAndRestored;
					pe.Property.ParentGrid.NotifyValueValidation(new ValueValidationEventArgs(pe, this.Property_InvalidValue_SetReason, oValueToTest, this.htVE));
				}
			}
			finally
			{
				pe.Property.ParentGrid.EndUpdate();
				pe.Property.ParentGrid.NotifyEndCommitChanges(new CommitChangesEventArgs(pe, oValueToTest, false));
			}

			return res;
		}
		/// <summary>
		/// Converts the editor's value to the property's type, looking through Nullable&lt;T&gt;.
		/// For example, a decimal 12.5 bound to a double? property becomes the double 12.5. Null is
		/// returned as is.
		/// </summary>
		private object Convert(PropertyValue pValue, object newValue)
		{
			if (newValue != null)
			{
				Type destType = pValue.UnderlyingType;
				NullableConverter nc = System.ComponentModel.TypeDescriptor.GetConverter(destType) as NullableConverter;
				if (nc != null)
				{
					destType = nc.UnderlyingType;
				}
				if (newValue == null || typeof(IConvertible).IsAssignableFrom(destType))
				{
					// ChangeType can throw when the value does not fit the destination type;
					// nothing here catches that.
					newValue = System.Convert.ChangeType(newValue, destType);
				}
				else if (pValue.TypeConverter.CanConvertFrom(typeof(decimal)))
				{
					ITypeDescriptorContext ctx = pValue.GetTypeDescriptorContext(pValue.OwnerEnumerator);
					newValue = pValue.TypeConverter.ConvertFrom(ctx, pValue.CultureInfo, newValue);
				}
			}
			return newValue;
		}
		PropertyValue.ValueValidationResult Property_CommitChanges_Latitude(bool forceGridValueUpdate)
		{
			// This BeginUpdate is paired with the EndUpdate at the end of the method. The inner
			// pair around the set nests inside it.
			this.Property_OwnerPropertyEnumerator.Property.ParentGrid.BeginUpdate();
			this.SelectedField.EditionInProgress = false;			
			PropertyValue.ValueValidationResult res = PropertyValue.ValueValidationResult.InvalidAndRestored;
			PropertyValue pValue = this.Property_OwnerPropertyEnumerator.Property.Value;
			object oOldValue = pValue.GetValue();
			// In combined mode this is the latitude. In single-value modes it is the one value
			// shown.
			object oValueToTest = Convert(pValue, this.CurrentValue_LatitudeAndLongitude);
	
			if ((oValueToTest == null && oOldValue != null) || (oValueToTest != null && oOldValue == null) || (oValueToTest != null && !oValueToTest.Equals(oOldValue)))
			{
				this.Property_OwnerPropertyEnumerator.Property.ParentGrid.BeginUpdate();
				this.Property_OwnerPropertyEnumerator.Property.Value.PreviousValue = oOldValue;
				PropertyEnumerator valueSetReason;
				res = pValue.SetValueFromInPlaceCtrl(ref oValueToTest, out valueSetReason, null);
				if (PropertyValue.IsErrorCode(res))
				{
					this.Property_InvalidValue_SetReason = valueSetReason;
				}
				this.Property_OwnerPropertyEnumerator.Property.ParentGrid.EndUpdate();

				if (res == PropertyValue.ValueValidationResult.CategoryOrEventName)
				{
					this.OwnerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation(new ValueValidationEventArgs(this.OwnerPropertyEnumerator, this.Property_InvalidValue_SetReason, this.CurrentValue_LatitudeAndLongitude, PropertyValue.ValueValidationResult.CategoryOrEventName));
				}
				else if (res == PropertyValue.ValueValidationResult.ExceptionRaised)
				{
					this.OwnerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation(new ValueValidationEventArgs(this.OwnerPropertyEnumerator, this.Property_InvalidValue_SetReason, this.CurrentValue_LatitudeAndLongitude, PropertyValue.ValueValidationResult.ExceptionRaised, pValue.LastExceptionByClient));
				}

				if ((this.Property_OwnerPropertyEnumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.AutoRestore
					|| res == PropertyValue.ValueValidationResult.Valid))
				{
					// in this case as latitude value is commit, we commit too but, if he true value is not OK, we will for a value with previous commit :
					if (forceGridValueUpdate)
					{
						this.PreviousValue_Latitude = this.CurrentValue_LatitudeAndLongitude;
					}
				}
				// in this case, we must pass this value to the grid even if not valid as a validation is set to allow this :
				if ((this.Property_OwnerPropertyEnumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.AutoRestore
					&& res != PropertyValue.ValueValidationResult.Valid))
				{
					res = PropertyValue.ValueValidationResult.InvalidAndRestored;
					this.Property_OwnerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation(new ValueValidationEventArgs(this.OwnerPropertyEnumerator, this.Property_InvalidValue_SetReason, this.CurrentValue_LatitudeAndLongitude, res));
				}

				if (res == PropertyValue.ValueValidationResult.Valid)
				{
					if (PropertyValue.IsErrorCode(this.htVE)) this.Property_OwnerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation(new ValueValidationEventArgs(this.OwnerPropertyEnumerator, this.Property_InvalidValue_SetReason, this.CurrentValue_LatitudeAndLongitude, res));
					this.Property_OwnerPropertyEnumerator.Property.ParentGrid.NotifyPropertyChanged(new PropertyChangedEventArgs(this.Property_OwnerPropertyEnumerator));
				}

				this.htVE = res;
				this.Property_OwnerPropertyEnumerator.Property.ParentGrid.Refresh();
			}
			else
			{
				// If nothing changed, the text is reset to the property's display string to drop
				// partial input.
				this.Text = pValue.DisplayString;

				if (PropertyValue.IsErrorCode(this.htVE))
				{
					// in this case we must reset the grid validation service :
					this.htVE = PropertyValue.ValueValidationResult.InvalidAndRestored;
					this.Property_OwnerPropertyEnumerator.Property.ParentGrid.NotifyValueValidation(new ValueValidationEventArgs(this.OwnerPropertyEnumerator, this.Property_InvalidValue_SetReason, this.CurrentValue_LatitudeAndLongitude, this.htVE));
				}
			}

			this.Property_OwnerPropertyEnumerator.Property.ParentGrid.EndUpdate();
			
			return res;
		}
		protected override void OnHandleCreated(EventArgs e)
		{
			this.Cursor = Cursors.Arrow;
			base.OnHandleCreated(e);
		}

		/// <summary>
		/// Gets if the pair of prop is read-only.
		/// </summary>
		public bool ReadOnly
		{
			get { return this.Property_OwnerPropertyEnumerator.Property.Value.IsReadOnly(this.Property_OwnerPropertyEnumerator); }
		}

		protected override void OnLatitudeChanged(RenbeTra.SmartFieldPackEditor.FieldPack fieldPack, System.EventArgs eventargs)
		{
			// Realtime mode commits every field change as not final, so Escape still restores the
			// snapshot.
			if (this._RealtimeChange) CommitChanges(false);

			base.OnLatitudeChanged(fieldPack, eventargs);
		}

		protected override void OnLongitudeChanged(RenbeTra.SmartFieldPackEditor.FieldPack fieldPack, System.EventArgs eventargs)
		{
			if (this._RealtimeChange)
			{
				PropertyValue.ValueValidationResult res = CommitChanges(false);
			}

			base.OnLongitudeChanged(fieldPack, eventargs);
		}

		/// <summary>
		/// Called when the Spg wants to know if the pa wants the clickthrough feature of Windows Forms.
		/// For more information about ClickThrough feature of Windows Forms, see http://support.microsoft.com/default.aspx?kbid=828535
		/// </summary>
		public bool OnForbidClickThrough(Point pt)
		{
			RenbeTra.SmartFieldPackEditor.FieldPack fp = this.GetFieldPack(RenbeTra.SmartFieldPackEditor.ExtremityButtonPack.FieldPackName);
			// Click-through is refused only over the extremity button pack, so a first click on a
			// button is not passed through.
			if (fp != null) return fp.CurrentlyDisplayedAtRect.Contains(pt);
			return false;
		}

		/// <summary>
		/// Processes dialog keys.
		/// </summary>
		protected override bool ProcessDialogKey(Keys keyData)
		{
			// Modifiers are masked off, so Shift+Tab and Ctrl+Enter are handled the same as Tab
			// and Enter.
			Keys keyCode = keyData & Keys.KeyCode; 
			if (keyCode == Keys.Return)
			{
				PropertyValue.ValueValidationResult res = CommitChanges(true);
				if (PropertyValue.IsErrorCode(res))
				{
					// With Animated the key is consumed on an error, so focus stays in the
					// editor. Otherwise the base handling moves on.
					if (this.Property_OwnerPropertyEnumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.Animated)
						return true;
				}
			}
			else if (keyCode == Keys.Tab)
			{
				PropertyValue.ValueValidationResult res = CommitChanges(true);
				if (PropertyValue.IsErrorCode(res))
				{
					if (this.Property_OwnerPropertyEnumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.Animated)
						return true;
				}
			}
			else if (keyCode == Keys.Escape)
			{
				this.SelectedField.EditionInProgress = false;
				// Escape puts the snapshots back and commits them, so the property itself returns
				// to the value it had when loaded or last committed.
				this.CurrentValue_LatitudeAndLongitude = this.PreviousValue_Latitude;
				if (this.LLook.LatLongContent == LatLongContent.LatitudeAndLongitude)
				{
					this.Longitude = this.PreviousValue_Longitude;
				}
				CommitChanges(true);
			}

			return base.ProcessDialogKey(keyData);
		}

		#endregion
		#region props

		/// <summary>
		/// Maps to whichever value the look shows. In combined mode this is the latitude, since the
		/// longitude is handled separately.
		/// </summary>
		private object CurrentValue_LatitudeAndLongitude
		{
			get
			{
				if (this.LLook != null)
				{
					if (this.LLook.LatLongContent == LatLongContent.Latitude)
						return this.Latitude;
					else if (this.LLook.LatLongContent == LatLongContent.Longitude)
						return this.Longitude;
					else
						return this.Latitude;
				}

				return null;
			}
			set
			{
				if (this.LLook != null)
				{
					if (this.LLook.LatLongContent == LatLongContent.Latitude)
						this.Latitude = value;
					else if (this.LLook.LatLongContent == LatLongContent.Longitude)
						this.Longitude = value;
					else
						this.Latitude = value;
				}
			}
		}

		#endregion

		public override void DrawCheckBox(CheckboxField field, Graphics graphics, Rectangle buttonRect, bool drawPressed, bool drawHoverEffect, bool selected)
		{
			this.Property_OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawCheckBox(graphics, this, buttonRect, field.Checked, field.OwnerFieldPack.Enabled, PropertyValue.DrawValueIn.Column);
		}
		public override void DrawDropDownButton(Graphics graphics, Rectangle buttonRect, bool drawPressed, bool drawHoverEffect, bool enabled, bool clickable)
		{
			this.Property_OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawDropDownButton(graphics, this, true, buttonRect, drawPressed, drawHoverEffect, PropertyValue.DrawValueIn.Column);
		}

		public override void DrawUpDownButton(Graphics graphics, Rectangle buttonRect, RenbeTra.SmartFieldPackEditor.UpDownButtonField.ButtonID pushedButton, RenbeTra.SmartFieldPackEditor.UpDownButtonField.ButtonID overButton, bool enabled, bool clickable)
		{
			this.Property_OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawUpDownButton(graphics, this, buttonRect, pushedButton, overButton);
		}
		protected override void OnLostFocus(EventArgs e)
		{
			base.OnLostFocus (e);

			// On focus loss the selection goes back to the first editable field and the layout is
			// recalculated for the next time the editor is entered.
			this.SelectFirstEditableField();

			this.RecalcLayout();
		}
	}
}
