/*
 * A TimeSpan editor hosted in a property grid cell. Setting OwnerPropertyEnumerator binds it to a
 * property: it copies the range and format settings, loads the value and saves a backup.
 * CommitChanges writes the edited value back through the grid and raises the grid's begin,
 * validation, change and end notifications. Enter and Tab commit with final set to true. Escape
 * reloads the backup and commits it. When RealtimeChange is on, each value change is committed
 * with final set to false.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using RenbeTra.SmartFieldPackEditor;
using RenbeTra.SmartFieldPackEditor.Duration;

namespace RenbeTra.SmartPropertyGrid.SpgSfpeAdapter
{
    [ToolboxItem(false)]
    public class PropInPlaceTimeSpan : TimeSpanEditor, IInPlaceControl
    {
        #region Backup variable

        /// <summary>
        /// Value that Escape restores. It is taken when the property is bound and refreshed only by
        /// a final commit, so real-time commits do not move it.
        /// </summary>
        object _supportedModesBackup;
        /// <summary>
        /// Enumerator reported by the last failed SetValueFromInPlaceCtrl call; it is passed along
        /// in every later validation notification, including ones about later commits.
        /// </summary>
        PropertyEnumerator _enumeratorWhensvnBackupIsCreated;
        /// <summary>
        /// When true, OnValueChanged commits every edit at once instead of waiting for Enter, Tab
        /// or Escape.
        /// </summary>
        bool _realTimeChange = false;

        #endregion

        #region IInPlaceControl Members

        /// <summary>
        /// Result of the last commit. The next commit checks it to decide whether to send a
        /// validation notice that ends a previous error state.
        /// </summary>
        PropertyValue.ValueValidationResult _lastExceptionByClient = PropertyValue.ValueValidationResult.InvalidAndRestored;

        /// <summary>
        /// Private clone of the enumerator the grid supplies, so later moves of the grid's own
        /// enumerator do not change which property this editor writes to.
        /// </summary>
        PropertyEnumerator _enumerator;

        #region ctor, OnF4()

        public PropInPlaceTimeSpan()
        {
        }

        public void OnF4()
        {
            // Focus comes first so the drop-down opens from the focused editor.
            Focus();
            DoDropDown();
        }

        #endregion // ctor et OnF4()

        public bool RealtimeChange
        {
            get { return _realTimeChange; }
            set { _realTimeChange = value; }
        }

        /// <summary>
        /// Relay keystroke to the in-place control.
        /// </summary>
        /// <param name="e"></param>
        /// <returns></returns>
        public bool OnParentKeyDown(KeyEventArgs e)
        {
            // Only Delete is relayed; returning false leaves every other key to the grid.
            if (e.KeyCode == Keys.Delete)
            {
                if (!this.ReadOnly)
                {
                    Focus();
                    // Sends a real Delete key-down event to the now-focused editor, so its own
                    // field logic handles the deletion as if the user had typed it.
                    Win32Calls.keybd_event((byte)Win32Calls.VK_DELETE, 0, 0, UIntPtr.Zero);
                    return true;
                }
            }

            return false;
        }

        public void RepositionChildren()
        {
        }

        public PropertyEnumerator OwnerPropertyEnumerator
        {
            set
            {
                // A null value clears the binding and skips all setup below.
                _enumerator = value == null ? null : (PropertyEnumerator)value.Clone();
                if (value == null) return;

                // During a grid-wide property refresh the enumerator is stored, but the editor is
                // not reconfigured or reloaded.
                if (_enumerator.Property.ParentGrid.IsInsideRefreshProperties)
                    return;

                // A hidden editor is being prepared for a new activation, so the result left by a
                // previous edit is reset.
                if (!this.Visible)
                    _lastExceptionByClient = PropertyValue.ValueValidationResult.InvalidAndRestored;

                DisabledForeColor = _enumerator.Property.ParentGrid.DisabledForeColor;

                #region look

                // Display settings from the property's look, when it is a TimeSpan look, are
                // applied before the value is loaded.
                PropertyTimeSpanLook look = _enumerator.Property.Value.Look as PropertyTimeSpanLook;

                if (look != null)
                {
                    this.MinDuration = look.MinDuration;
                    this.MaxDuration = look.MaxDuration;
                    this.CustomFormat = look.CustomFormat;
                    this.Format = look.Format;

                    this.NullString = look.NullString;

                    ShowUpDown = look.ShowUpDown;
                    ShowCheckBox = look.ShowCheckBox;
                    ShowTextBoxButton = look.ShowTextBoxButton;
                    ShowDropDown = look.ShowDropDown;
                }

                #endregion // look

                this.Value = _enumerator.Property.Value.GetValue();

                FieldPack pack = GetFieldPack(TimeSpanFieldPack.FieldPackName);
                // Removes the gap between the duration fields to save width in the grid cell.
                pack.FieldSeparatorWidth = 0;

                PropertyValue val = _enumerator.Property.Value;

                // Applies when the grid is editing the properties of another TimeSpanEditor: the
                // edited instance's range and format settings are copied so the cell behaves like
                // that editor.
                if (val.TargetInstance is TimeSpanEditor)
                {
                    TimeSpanEditor tse = val.TargetInstance as TimeSpanEditor;
                    // Duration and MinDuration are excluded, so entering those values is not
                    // limited by the instance's own range. They get a fixed 0 to TimeSpan.MaxValue
                    // range with hh:mm:ss display instead.
                    if (!val.PropertyDescriptor.Name.Equals("Duration") &&
                        !val.PropertyDescriptor.Name.Equals("MinDuration"))
                    {
                        MinDuration = tse.MinDuration;
                        MaxDuration = tse.MaxDuration;
                        Format = tse.Format;
                        CustomFormat = tse.CustomFormat;
                        ChangeValueAtFieldBounds = tse.ChangeValueAtFieldBounds;
                        AcceptsDeleteKey = tse.AcceptsDeleteKey;
                    }
                    else
                    {
                        // For Duration property, the format is hh:mm:ss (CustomFormat)
                        // MinDuration = 0
                        MinDuration = TimeSpan.Zero;
                        MaxDuration = TimeSpan.MaxValue;
                        Format = TimeSpanEditorFormat.CustomFormat;
                        CustomFormat = @"hh\:mm\:ss";
                    }
                }

                // FieldPackAcceptsDeleteKeyAttribute
                FieldPackAcceptsDeleteKeyAttribute fpakd = (FieldPackAcceptsDeleteKeyAttribute)val.GetAttribute(typeof(FieldPackAcceptsDeleteKeyAttribute));
                // The attribute, when present, overrides any AcceptsDeleteKey value copied above.
                if (fpakd != null)
                {
                    AcceptsDeleteKey = fpakd.AcceptsDeleteKey;
                }

                // Backup taken last, after all settings and the value are applied.
                _supportedModesBackup = this.Value;
            }

            get { return _enumerator; }
        }

        public bool GoToNextPropertyOnTab(bool forward)
        {
            // Tab always moves to the next property; ProcessDialogKey commits before that happens.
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

        public PropertyValue.ValueValidationResult CommitChanges(bool final)
        {
            // Default result. It is also returned unchanged when the grid is already inside a
            // commit.
            PropertyValue.ValueValidationResult result =
                PropertyValue.ValueValidationResult.InvalidAndRestored;

            PropertyValue val = _enumerator.Property.Value;
            // Local copy, so the finally block still has an enumerator if the owner enumerator is
            // cleared during SetValueFromInPlaceCtrl.
            PropertyEnumerator enumerator = _enumerator;

            // Ends the in-progress edit of the selected field so that this.Value reflects what was
            // typed.
            SelectedField.EditionInProgress = false;

            object oldV = val.GetValue(),
                newV = this.Value;

            try
            {
                _enumerator.Property.ParentGrid.BeginUpdate();
                _enumerator.Property.ParentGrid.NotifyBeginCommitChanges(
                    new CommitChangesEventArgs(_enumerator, this.Value, false));

                // Guards against re-entry. The finally block still calls EndUpdate and
                // NotifyEndCommitChanges, keeping them paired with the calls above.
                if (_enumerator.Property.ParentGrid.IsInsideCommitChangesRecursion)
                    return result;

                // A write happens only when the value actually changed: one side null and the
                // other not, or Equals false. Example: 01:30:00 to 01:45:00 is written; 01:30:00
                // to 01:30:00 goes to the else branch.
                if (newV == null && oldV != null ||
                        (newV != null && oldV == null) ||
                        (newV != null && !newV.Equals(oldV)))
                {
                    _enumerator.Property.Value.PreviousValue = oldV;

                    PropertyEnumerator enum_error;

                    result = val.SetValueFromInPlaceCtrl(ref newV, out enum_error, null);

                    // Uses the current owner enumerator when one is set, else the one captured at
                    // entry.
                    enumerator = this.OwnerPropertyEnumerator == null ? enumerator
                        : this.OwnerPropertyEnumerator;

                    if (PropertyValue.IsErrorCode(result))
                    {
                        _enumeratorWhensvnBackupIsCreated = enum_error;

                        // CategoryOrEventName errors are reported without the client exception;
                        // other errors carry val.LastExceptionByClient.
                        if (result == PropertyValue.ValueValidationResult.CategoryOrEventName)
                        {
                            enumerator.Property.ParentGrid.NotifyValueValidation(
                                new ValueValidationEventArgs(enumerator,
                                    _enumeratorWhensvnBackupIsCreated,
                                    this.Value,
                                    PropertyValue.ValueValidationResult.CategoryOrEventName));
                        }
                        else
                        {
                            enumerator.Property.ParentGrid.NotifyValueValidation(
                                new ValueValidationEventArgs(enumerator,
                                    _enumeratorWhensvnBackupIsCreated,
                                    this.Value,
                                    result, val.LastExceptionByClient));
                        }
                    }

                    // The editor reloads the stored value after a valid write, and in AutoRestore
                    // mode also after a rejected one. Only a final commit moves the Escape backup.
                    if (enumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.AutoRestore
                        || result == PropertyValue.ValueValidationResult.Valid)
                    {
                        this.Value = val.GetValue();

                        if (final)
                            _supportedModesBackup = this.Value;
                    }

                    // In AutoRestore mode any failure is reported a second time, as
                    // InvalidAndRestored, because the old value is back.
                    if (
                        enumerator.Property.ParentGrid.ValueNotValidBehaviorMode == PropertyGrid.ValueNotValidBehaviorModes.AutoRestore
                        && result != PropertyValue.ValueValidationResult.Valid)
                    {
                        result = PropertyValue.ValueValidationResult.InvalidAndRestored;
                        enumerator.Property.ParentGrid.NotifyValueValidation(
                            new ValueValidationEventArgs(enumerator,
                                _enumeratorWhensvnBackupIsCreated,
                                this.Value,
                                result));
                    }

                    if (result == PropertyValue.ValueValidationResult.Valid)
                    {
                        // A valid value following an earlier error sends an extra validation
                        // notice so the grid can leave its error state.
                        if (PropertyValue.IsErrorCode(_lastExceptionByClient))
                        {
                            enumerator.Property.ParentGrid.NotifyValueValidation(
                                new ValueValidationEventArgs(enumerator,
                                    _enumeratorWhensvnBackupIsCreated,
                                    this.Value,
                                    result));
                        }

                        enumerator.Property.ParentGrid.NotifyPropertyChanged(
                            new PropertyChangedEventArgs(enumerator));
                    }

                    // Saved so the next commit can tell whether it follows an error.
                    _lastExceptionByClient = result;

                    enumerator.Property.ParentGrid.Refresh();
                }
                else
                {
                    // Value unchanged: the cell text is reset to the property's display string,
                    // dropping any partial edit.
                    Text = val.DisplayString;

                    // An error left from an earlier commit is closed as InvalidAndRestored, since
                    // the stored value still stands.
                    if (PropertyValue.IsErrorCode(_lastExceptionByClient))
                    {
                        _lastExceptionByClient = PropertyValue.ValueValidationResult.InvalidAndRestored;
                        enumerator.Property.ParentGrid.NotifyValueValidation(
                            new ValueValidationEventArgs(enumerator,
                                _enumeratorWhensvnBackupIsCreated,
                                this.Value,
                                _lastExceptionByClient));
                    }
                }
            }
            finally
            {
                enumerator.Property.ParentGrid.EndUpdate();
                enumerator.Property.ParentGrid.NotifyEndCommitChanges(
                    new CommitChangesEventArgs(enumerator, newV, false));
            }

            return result;
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            this.Cursor = Cursors.Arrow;

            base.OnHandleCreated(e);
        }

        public bool ReadOnly
        {
            // Asked of the bound property each time; an enumerator must already be set.
            get { return _enumerator.Property.Value.IsReadOnly(_enumerator); }
        }

        void PropInPlaceTimeSpan_VisibleChanged(object sender, EventArgs e)
        {
            Control c = sender as Control;

            // Once hidden, the property no longer points to this editor, and the handler detaches
            // itself so it runs only once per subscription.
            if (!c.Visible)
            {
                _enumerator.Property.InPlaceCtrlInAction = null;
                c.VisibleChanged -= PropInPlaceTimeSpan_VisibleChanged;
            }
        }

        protected override void OnValueChanged(FieldPack fieldPack, EventArgs eventargs)
        {
            if (_realTimeChange)
            {
                // Non-final commit: the grid is updated, but the Escape backup still holds the
                // value from before the edit.
                this.CommitChanges(false);
            }

            base.OnValueChanged(fieldPack, eventargs);
        }

        #endregion

        public bool OnForbidClickThrough(Point pt)
        {
            // True when the click lands on the extremity button pack, so that click is handled by
            // the editor and not passed through. False when the editor has no such pack.
            FieldPack fp = GetFieldPack(ExtremityButtonPack.FieldPackName);
            if (fp != null)
            {
                return fp.CurrentlyDisplayedAtRect.Contains(pt);
            }

            return false;
        }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Modifier bits are masked off, so Shift+Tab and Ctrl+Enter match Tab and Return too.
            Keys KeyCode = keyData & Keys.KeyCode;
            if (KeyCode == Keys.Return)
            {
                PropertyValue.ValueValidationResult result = CommitChanges(true);

                Focus();
                // In Animated mode a rejected value consumes the key, so focus stays in the
                // editor. In the other modes the key goes on to base.ProcessDialogKey.
                if (PropertyValue.IsErrorCode(result))
                {
                    // Return True : indique que la touch est traitee.
                    if (_enumerator.Property.ParentGrid.ValueNotValidBehaviorMode ==
                        PropertyGrid.ValueNotValidBehaviorModes.Animated)
                    {
                        return true;
                    }
                }
            }
            else
            {
                if (KeyCode == Keys.Tab)
                {
                    PropertyValue.ValueValidationResult result = CommitChanges(true);
                    Focus();
                    if (PropertyValue.IsErrorCode(result))
                    {
                        if (_enumerator.Property.ParentGrid.ValueNotValidBehaviorMode ==
                            PropertyGrid.ValueNotValidBehaviorModes.Animated)
                        {
                            return true;
                        }
                    }
                }
                else if (KeyCode == Keys.Escape)
                {
                    // The restore is wrapped in BeginUpdate/EndUpdate so the editor is not redrawn
                    // between loading the backup and committing it.
                    BeginUpdate();

                    SelectedField.EditionInProgress = false;

                    // Loads the backup and commits it as final, which writes back the property's
                    // value from before the current edit.
                    this.Value = _supportedModesBackup;
                    CommitChanges(true);

                    // Clearing the selected field ends field-level editing after the restore.
                    SelectedField = null;

                    EndUpdate();
                }
            }

            return base.ProcessDialogKey(keyData);
        }

        public override void DrawCheckBox(CheckboxField field, Graphics graphics, Rectangle buttonRect,
            bool drawPressed, bool drawHoverEffect, bool selected)
        {
            // Drawing goes through the grid's DrawManager so the check box matches the grid. Only
            // the field's checked and enabled state reach it, not the pressed, hover and selected
            // flags.
            OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawCheckBox(graphics, this,
                buttonRect, field.Checked, field.OwnerFieldPack.Enabled,
                PropertyValue.DrawValueIn.Column);
        }

        public override void DrawUpDownButton(Graphics graphics, Rectangle buttonRect,
            UpDownButtonField.ButtonID pushedButton, UpDownButtonField.ButtonID overButton, bool enabled,
            bool clickable)
        {
            // Up-down buttons are drawn by the grid's DrawManager too, with the pushed and hovered
            // button IDs; the enabled and clickable flags are not passed.
            OwnerPropertyEnumerator.Property.ParentGrid.DrawManager.DrawUpDownButton(graphics, this,
                buttonRect, pushedButton, overButton);
        }

        public Control GetDropDownContainer()
        {
            return null;
        }

        #region Object Overrider

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            // After focus leaves, selection returns to the first editable field and the layout is
            // recalculated, so the next activation starts from a known state.
            SelectFirstEditableField();
            RecalcLayout();
        }

        #endregion
    }
}
