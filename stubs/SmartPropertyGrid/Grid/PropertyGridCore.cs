// Stand-in for the core of the smart property grid (RenbeTra.SmartPropertyGrid), which no registry
// serves. A plain grid of rows, label and value, whose values read and write the target object's
// properties through their PropertyDescriptor; each row may have a look (how the value shows)
// and a feel (the in-place control that edits it), named by attributes on the property or given
// when the row is added. Only the members that 014 and 003 call are here, plus what a host needs
// to fill the grid. It does not define PropertyAttributes, PropertyOrder or
// PropertyAttributesProvider, which are ZenreRix's.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace RenbeTra.SmartPropertyGrid.DefaultInPlaceControls
{
    /// <summary>Namespace that 014 imports; the default in-place control sits in SmartPropertyGrid.</summary>
    internal static class DefaultInPlaceControlsNamespace { }
}

namespace RenbeTra.SmartPropertyGrid
{
    #region Attributes 003 puts on its properties

    /// <summary>Names the feel (in-place editor) that edits the property; the stand-in grid registers none.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class PropertyFeelAttribute : Attribute
    {
        public PropertyFeelAttribute(string feel) { }
    }

    /// <summary>Gives the look class that shows the property, and its constructor arguments.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class PropertyLookAttribute : Attribute
    {
        public PropertyLookAttribute(Type lookType, params object[] parameters) { LookType = lookType; Parameters = parameters; }
        public Type LookType { get; private set; }
        public object[] Parameters { get; private set; }
    }

    /// <summary>Gives the validator class that checks the property's new values, and its constructor arguments.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class PropertyValidatorAttribute : Attribute
    {
        public PropertyValidatorAttribute(Type validatorType, params object[] parameters) { ValidatorType = validatorType; Parameters = parameters; }
        public Type ValidatorType { get; private set; }
        public object[] Parameters { get; private set; }
    }

    public static class PropertyGridSubPropertyNames
    {
        public const string LongitudeSubPropertyName = "longitude";
    }

    #endregion

    #region Validators

    public abstract class PropertyValidatorBase
    {
        public virtual string Message { get { return "The value is not valid."; } }
        public abstract bool Check(object value);
    }

    /// <summary>Accepts values between a minimum and a maximum (either may be null).</summary>
    public class PropertyValidatorMinMax : PropertyValidatorBase
    {
        private readonly object m_Min, m_Max;

        public PropertyValidatorMinMax(object min, object max)
        {
            m_Min = min;
            m_Max = max;
        }

        public override string Message { get { return string.Format("The value must be between {0} and {1}.", m_Min, m_Max); } }

        public override bool Check(object value)
        {
            var comparable = value as IComparable;
            if (comparable == null) return true;
            if (m_Min != null && comparable.CompareTo(Convert.ChangeType(m_Min, value.GetType(), CultureInfo.InvariantCulture)) < 0) return false;
            if (m_Max != null && comparable.CompareTo(Convert.ChangeType(m_Max, value.GetType(), CultureInfo.InvariantCulture)) > 0) return false;
            return true;
        }
    }

    #endregion

    #region Rows and values

    /// <summary>Points at one row of the grid.</summary>
    public class PropertyEnumerator : ICloneable
    {
        public PropertyEnumerator(Property property) { Property = property; }
        public Property Property { get; private set; }
        public object Clone() { return new PropertyEnumerator(Property); }
    }

    /// <summary>One row: its label, its main value and any named sub-values, its feel.</summary>
    public class Property
    {
        private readonly Dictionary<string, PropertyValue> m_SubValues = new Dictionary<string, PropertyValue>();

        internal Property(PropertyGrid grid, string label)
        {
            ParentGrid = grid;
            Name = label;
        }

        public string Name { get; private set; }
        public PropertyGrid ParentGrid { get; private set; }
        public PropertyValue Value { get; internal set; }
        public PropertyFeel Feel { get; set; }
        public Control InPlaceCtrlInAction { get; set; }

        public PropertyValue GetValue(string key)
        {
            PropertyValue value;
            return m_SubValues.TryGetValue(key, out value) ? value : null;
        }

        /// <summary>Adds a second value to the row, such as the longitude beside a latitude.</summary>
        public PropertyValue AddValue(string key, object target, string propertyName)
        {
            var value = new PropertyValue(this, target, TypeDescriptor.GetProperties(target)[propertyName]);
            m_SubValues[key] = value;
            return value;
        }
    }

    /// <summary>A value of a row, read from and written to the target object through its property descriptor.</summary>
    public class PropertyValue
    {
        public enum ValueValidationResult { Valid, InvalidAndRestored, CategoryOrEventName, ExceptionRaised, ValueNotValid }

        public enum DrawValueIn { Column }

        private PropertyLook m_Look;

        internal PropertyValue(Property owner, object target, PropertyDescriptor descriptor)
        {
            if (descriptor == null) throw new ArgumentException("No such property on the target.");
            OwnerProperty = owner;
            TargetInstance = target;
            PropertyDescriptor = descriptor;
            EditboxLeftMargin = -1;
        }

        public static bool IsErrorCode(ValueValidationResult result)
        {
            return result == ValueValidationResult.CategoryOrEventName || result == ValueValidationResult.ExceptionRaised
                || result == ValueValidationResult.ValueNotValid;
        }

        private Property OwnerProperty { get; set; }
        public object TargetInstance { get; private set; }
        public PropertyDescriptor PropertyDescriptor { get; private set; }
        public PropertyValidatorBase Validator { get; set; }
        public Exception LastExceptionByClient { get; private set; }
        public object PreviousValue { get; set; }
        public int EditboxLeftMargin { get; set; }
        public PropertyGrid Grid { get { return OwnerProperty.ParentGrid; } }
        public PropertyEnumerator OwnerEnumerator { get { return new PropertyEnumerator(OwnerProperty); } }
        public Font Font { get { return Grid.Font; } }
        public CultureInfo CultureInfo { get { return CultureInfo.CurrentCulture; } }
        public Type UnderlyingType { get { return PropertyDescriptor.PropertyType; } }
        public TypeConverter TypeConverter { get { return PropertyDescriptor.Converter; } }
        public bool ReadOnly { get { return PropertyDescriptor.IsReadOnly; } }

        public PropertyLook Look
        {
            get { return m_Look; }
            set
            {
                m_Look = value;
                if (value != null) value.AttachProperty(OwnerEnumerator, this);
            }
        }

        public object GetValue() { return PropertyDescriptor.GetValue(TargetInstance); }

        public bool IsReadOnly(PropertyEnumerator propEnum) { return ReadOnly; }

        public Attribute GetAttribute(Type attributeType) { return PropertyDescriptor.Attributes[attributeType]; }

        public PropertyTypeDescriptorContext GetTypeDescriptorContext(PropertyEnumerator propEnum)
        {
            return new PropertyTypeDescriptorContext(this);
        }

        public string DisplayString
        {
            get
            {
                if (m_Look != null) return m_Look.DisplayString;
                object value = GetValue();
                return value == null ? "" : TypeConverter.ConvertToString(GetTypeDescriptorContext(OwnerEnumerator), CultureInfo, value);
            }
        }

        public Rectangle GetStringValueRect(Graphics graphics, Rectangle valueRect, Point point)
        {
            if (m_Look != null) return m_Look.GetDisplayStringRect(graphics, valueRect, point);
            Rectangle r = valueRect;
            r.X += Grid.GlobalTextMargin;
            r.Width -= Grid.GlobalTextMargin;
            return r;
        }

        /// <summary>
        /// Writes a value from an in-place control: converted to the property's type, checked by
        /// the validator, then set on the target.
        /// </summary>
        public ValueValidationResult SetValueFromInPlaceCtrl(ref object value, out PropertyEnumerator errorContext, string subValueKey)
        {
            errorContext = OwnerEnumerator;
            LastExceptionByClient = null;
            try
            {
                if (value != null && !UnderlyingType.IsInstanceOfType(value))
                    value = value is string ? TypeConverter.ConvertFromString(GetTypeDescriptorContext(errorContext), CultureInfo, (string)value)
                        : Convert.ChangeType(value, Nullable.GetUnderlyingType(UnderlyingType) ?? UnderlyingType, CultureInfo);
                if (Validator != null && !Validator.Check(value)) return ValueValidationResult.ValueNotValid;
                PropertyDescriptor.SetValue(TargetInstance, value);
                return ValueValidationResult.Valid;
            }
            catch (Exception ex)
            {
                LastExceptionByClient = ex;
                return ValueValidationResult.ExceptionRaised;
            }
        }
    }

    public class PropertyTypeDescriptorContext : ITypeDescriptorContext
    {
        private readonly PropertyValue m_Value;

        public PropertyTypeDescriptorContext(PropertyValue value) { m_Value = value; }

        public IContainer Container { get { return null; } }
        public object Instance { get { return m_Value.TargetInstance; } }
        public PropertyDescriptor PropertyDescriptor { get { return m_Value.PropertyDescriptor; } }
        public void OnComponentChanged() { }
        public bool OnComponentChanging() { return true; }
        public object GetService(Type serviceType) { return null; }
    }

    #endregion

    #region Looks and feels

    /// <summary>How a value shows in its row.</summary>
    public class PropertyLook
    {
        public PropertyValue Value { get; private set; }

        internal void AttachProperty(PropertyEnumerator propEnum, PropertyValue value)
        {
            Value = value;
            AttachProperty(propEnum);
        }

        public virtual void AttachProperty(PropertyEnumerator propEnum) { }

        public virtual string DisplayString
        {
            get
            {
                object value = Value.GetValue();
                return value == null ? "" : Value.TypeConverter.ConvertToString(value);
            }
        }

        public virtual Rectangle GetDisplayStringRect(Graphics graphics, Rectangle valueRect, Point point)
        {
            Rectangle r = valueRect;
            r.X += Value.Grid.GlobalTextMargin;
            r.Width -= Value.Grid.GlobalTextMargin;
            return r;
        }

        public virtual void OnDraw(Graphics graphics, Rectangle valueRect, Color textColor, PropertyEnumerator propEnum,
            string drawAnotherString, bool multipleTexts, PropertyValue.DrawValueIn drawValueIn)
        {
            Rectangle r = GetDisplayStringRect(graphics, valueRect, Point.Empty);
            TextRenderer.DrawText(graphics, drawAnotherString ?? DisplayString, Value.Font, r, textColor,
                TextFormatFlags.NoPadding | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
        }
    }

    /// <summary>A boolean shown as a check box.</summary>
    public class PropertyCheckboxLook : PropertyLook
    {
        public override void OnDraw(Graphics graphics, Rectangle valueRect, Color textColor, PropertyEnumerator propEnum,
            string drawAnotherString, bool multipleTexts, PropertyValue.DrawValueIn drawValueIn)
        {
            var box = new Rectangle(valueRect.X + Value.Grid.GlobalTextMargin, valueRect.Y + (valueRect.Height - 13) / 2, 13, 13);
            ControlPaint.DrawCheckBox(graphics, box, true.Equals(Value.GetValue()) ? ButtonState.Checked : ButtonState.Normal);
        }
    }

    /// <summary>A value shown as the selected one of its choices.</summary>
    public class PropertyRadioButtonLook : PropertyLook
    {
    }

    /// <summary>A text shown as stars.</summary>
    public class PropertyPasswordLook : PropertyLook
    {
        public override string DisplayString
        {
            get { return new string('*', (base.DisplayString ?? "").Length); }
        }
    }

    public enum ScrollValueOnDoubleClickSource { FromLabel, FromValue }

    /// <summary>An in-place control of the grid: it edits one row's value and commits it.</summary>
    public interface IInPlaceControl
    {
        PropertyEnumerator OwnerPropertyEnumerator { get; set; }
        PropertyValue.ValueValidationResult CommitChanges(bool final);
        void OnF4();
        bool RealtimeChange { get; set; }
        bool OnParentKeyDown(KeyEventArgs e);
        void RepositionChildren();
        bool GoToNextPropertyOnTab(bool forward);
        bool ScrollValueOnDoubleClick(bool forward, ScrollValueOnDoubleClickSource source);
        TextBox TextBox { get; }
        bool OnForbidClickThrough(Point pt);
        Control GetDropDownContainer();
        bool ReadOnly { get; }
    }

    public interface IMessageHookListener
    {
        bool OnListenMessageHook(Control control, uint message, IntPtr wParam, IntPtr lParam);
    }

    public interface IMouseHookListener
    {
        bool OnListenMouseHook(Control control, uint message, Point pt, uint hitTest);
    }

    /// <summary>How a row is edited: the in-place control it shows over the value.</summary>
    public class PropertyFeel
    {
        protected Control mInPlaceCtrl;
        protected Control mParentWnd;
        protected PropertyGrid mPropCtrl;

        public PropertyFeel(PropertyGrid grid)
        {
            mPropCtrl = grid;
            mParentWnd = grid;
        }

        public Control InPlaceControl { get { return mInPlaceCtrl; } }

        protected void NotifyInPlaceControlCreated(PropertyEnumerator propEnum)
        {
            propEnum.Property.InPlaceCtrlInAction = mInPlaceCtrl;
        }

        public virtual Control ShowControl(Rectangle valueRect, PropertyEnumerator propEnum)
        {
            if (mInPlaceCtrl == null) return null;
            mInPlaceCtrl.Visible = true;
            mInPlaceCtrl.BringToFront();
            mInPlaceCtrl.Focus();
            return mInPlaceCtrl;
        }

        public virtual void MoveControl(Rectangle valueRect, PropertyEnumerator propEnum)
        {
            if (mInPlaceCtrl != null) mInPlaceCtrl.Bounds = valueRect;
        }

        public virtual void HideControl()
        {
            if (mInPlaceCtrl != null) mInPlaceCtrl.Visible = false;
        }
    }

    /// <summary>A feel that shows one kind of in-place control over the value.</summary>
    public class PropertyInPlaceControlFeel : PropertyFeel
    {
        private readonly Func<Control> m_Create;

        public PropertyInPlaceControlFeel(PropertyGrid grid, Func<Control> create) : base(grid) { m_Create = create; }

        public override Control ShowControl(Rectangle valueRect, PropertyEnumerator propEnum)
        {
            if (mInPlaceCtrl == null)
            {
                mInPlaceCtrl = m_Create();
                mInPlaceCtrl.Visible = false;
                mInPlaceCtrl.Parent = mParentWnd;
            }
            NotifyInPlaceControlCreated(propEnum);
            ((IInPlaceControl)mInPlaceCtrl).OwnerPropertyEnumerator = propEnum;
            MoveControl(valueRect, propEnum);
            return base.ShowControl(valueRect, propEnum);
        }
    }

    /// <summary>The grid's plain text box in-place control.</summary>
    public class PropInPlaceTextbox : TextBox, IInPlaceControl
    {
        private PropertyEnumerator m_Enumerator;

        public PropInPlaceTextbox(bool multiline)
        {
            Multiline = multiline;
            BorderStyle = BorderStyle.None;
        }

        public PropertyEnumerator OwnerPropertyEnumerator
        {
            get { return m_Enumerator; }
            set
            {
                m_Enumerator = value == null ? null : (PropertyEnumerator)value.Clone();
                if (value != null) Text = m_Enumerator.Property.Value.DisplayString;
                base.ReadOnly = value != null && m_Enumerator.Property.Value.ReadOnly;
            }
        }

        public PropertyValue.ValueValidationResult CommitChanges(bool final)
        {
            if (m_Enumerator.Property.Value.ReadOnly) return PropertyValue.ValueValidationResult.Valid;
            PropertyEnumerator errorContext;
            object value = Text;
            PropertyValue.ValueValidationResult result = m_Enumerator.Property.Value.SetValueFromInPlaceCtrl(ref value, out errorContext, null);
            m_Enumerator.Property.ParentGrid.Refresh();
            return result;
        }

        public void OnF4() { }
        public bool RealtimeChange { get; set; }
        public bool OnParentKeyDown(KeyEventArgs e) { return false; }
        public void RepositionChildren() { }
        public bool GoToNextPropertyOnTab(bool forward) { return true; }
        public bool ScrollValueOnDoubleClick(bool forward, ScrollValueOnDoubleClickSource source) { return false; }
        TextBox IInPlaceControl.TextBox { get { return this; } }
        public bool OnForbidClickThrough(Point pt) { return false; }
        public Control GetDropDownContainer() { return null; }
        bool IInPlaceControl.ReadOnly { get { return ReadOnly; } }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            if ((keyData & Keys.KeyCode) == Keys.Return) CommitChanges(true);
            return base.ProcessDialogKey(keyData);
        }
    }

    #endregion

    #region Events

    public class CommitChangesEventArgs : EventArgs
    {
        public CommitChangesEventArgs(PropertyEnumerator propEnum, object value, bool multiple) { }
    }

    public class ValueValidationEventArgs : EventArgs
    {
        public ValueValidationEventArgs(PropertyEnumerator propEnum, PropertyEnumerator errorContext, object value,
            PropertyValue.ValueValidationResult result, Exception exception = null) { }
    }

    public class PropertyChangedEventArgs : EventArgs
    {
        public PropertyChangedEventArgs(PropertyEnumerator propEnum, string subValueKey = null)
        {
        }
    }

    #endregion

    /// <summary>Draws the grid's buttons.</summary>
    public class GridDrawManager
    {
        public void DrawCheckBox(Graphics graphics, Control control, Rectangle rect, bool isChecked, bool enabled, PropertyValue.DrawValueIn drawValueIn)
        {
            ControlPaint.DrawCheckBox(graphics, rect, (isChecked ? ButtonState.Checked : ButtonState.Normal) | (enabled ? 0 : ButtonState.Inactive));
        }

        public void DrawDropDownButton(Graphics graphics, Control control, bool enabled, Rectangle rect, bool pressed, bool hover, PropertyValue.DrawValueIn drawValueIn)
        {
            ControlPaint.DrawComboButton(graphics, rect, pressed ? ButtonState.Pushed : enabled ? ButtonState.Normal : ButtonState.Inactive);
        }

        public void DrawUpDownButton(Graphics graphics, Control control, Rectangle rect, object pushedButton, object overButton)
        {
            var half = new Rectangle(rect.X, rect.Y, rect.Width, rect.Height / 2);
            ControlPaint.DrawScrollButton(graphics, half, ScrollButton.Up, ButtonState.Normal);
            half.Y += half.Height;
            ControlPaint.DrawScrollButton(graphics, half, ScrollButton.Down, ButtonState.Normal);
        }
    }

    /// <summary>
    /// The grid: a column of labels and a column of values. Clicking a value shows its row's
    /// feel over it. SelectedObject fills the grid from an object's browsable properties, with
    /// the looks, feels and validators their attributes name.
    /// </summary>
    public class PropertyGrid : Control
    {
        public enum ValueNotValidBehaviorModes { AutoRestore, Animated }

        private readonly List<Property> m_Properties = new List<Property>();
        private readonly GridDrawManager m_DrawManager = new GridDrawManager();
        private object m_SelectedObject;
        private int m_UpdateCount;
        private int m_CommitDepth;
        private Property m_Editing;

        public PropertyGrid()
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            BackColor = SystemColors.Window;
            DisabledForeColor = SystemColors.GrayText;
            GlobalTextMargin = 2;
            PropertyVerticalMargin = 4;
            LabelColumnWidth = 140;
        }

        public GridDrawManager DrawManager { get { return m_DrawManager; } }
        public ValueNotValidBehaviorModes ValueNotValidBehaviorMode { get; set; }
        public Color DisabledForeColor { get; set; }
        public int GlobalTextMargin { get; set; }
        public int PropertyVerticalMargin { get; set; }
        public int LabelColumnWidth { get; set; }
        public int BasicPropertyHeight { get { return Font.Height + PropertyVerticalMargin; } }
        public bool IsInsideRefreshProperties { get; private set; }
        public bool IsInsideCommitChangesRecursion { get { return m_CommitDepth > 1; } }
        public IList<Property> Properties { get { return m_Properties; } }

        public event EventHandler<PropertyChangedEventArgs> PropertyChanged;

        /// <summary>Adds a row that shows and edits one property of the target.</summary>
        public PropertyEnumerator AppendProperty(string label, object target, string propertyName, PropertyLook look = null, PropertyFeel feel = null)
        {
            var property = new Property(this, label);
            property.Value = new PropertyValue(property, target, TypeDescriptor.GetProperties(target)[propertyName]);
            property.Feel = feel;
            m_Properties.Add(property);
            if (look != null) property.Value.Look = look;
            Invalidate();
            return new PropertyEnumerator(property);
        }

        public object SelectedObject
        {
            get { return m_SelectedObject; }
            set
            {
                m_SelectedObject = value;
                IsInsideRefreshProperties = true;
                HideInPlaceControl();
                m_Properties.Clear();
                if (value != null)
                {
                    foreach (PropertyDescriptor pd in TypeDescriptor.GetProperties(value, new Attribute[] { BrowsableAttribute.Yes }))
                    {
                        PropertyEnumerator row = AppendProperty(pd.DisplayName, value, pd.Name);
                        var lookAttribute = (PropertyLookAttribute)pd.Attributes[typeof(PropertyLookAttribute)];
                        if (lookAttribute != null && typeof(PropertyLook).IsAssignableFrom(lookAttribute.LookType))
                            row.Property.Value.Look = (PropertyLook)Activator.CreateInstance(lookAttribute.LookType, lookAttribute.Parameters);
                        var validatorAttribute = (PropertyValidatorAttribute)pd.Attributes[typeof(PropertyValidatorAttribute)];
                        if (validatorAttribute != null)
                            row.Property.Value.Validator = (PropertyValidatorBase)Activator.CreateInstance(validatorAttribute.ValidatorType, validatorAttribute.Parameters);
                    }
                }
                IsInsideRefreshProperties = false;
                Invalidate();
            }
        }

        public void BeginUpdate() { m_UpdateCount++; }

        public void EndUpdate()
        {
            if (m_UpdateCount > 0) m_UpdateCount--;
            if (m_UpdateCount == 0) Invalidate();
        }

        public void NotifyBeginCommitChanges(CommitChangesEventArgs e) { m_CommitDepth++; }

        public void NotifyEndCommitChanges(CommitChangesEventArgs e) { if (m_CommitDepth > 0) m_CommitDepth--; }

        public void NotifyValueValidation(ValueValidationEventArgs e) { }

        public void NotifyPropertyChanged(PropertyChangedEventArgs e)
        {
            if (PropertyChanged != null) PropertyChanged(this, e);
            Invalidate();
        }

        public void SetDropDownTopWindow(Control dropDown) { }

        public void OnInPlaceCtrlFinishedEdition() { Invalidate(); }

        public Rectangle TransformRectIfRTL(Rectangle rect)
        {
            if (RightToLeft != RightToLeft.Yes) return rect;
            rect.X = ClientSize.Width - rect.Right;
            return rect;
        }

        private Rectangle ValueRect(int row)
        {
            return new Rectangle(LabelColumnWidth, row * BasicPropertyHeight, Math.Max(0, ClientSize.Width - LabelColumnWidth), BasicPropertyHeight);
        }

        /// <summary>Shows the row's feel over its value; a row without a feel gets the plain text box.</summary>
        public Control ShowInPlaceControl(PropertyEnumerator propEnum)
        {
            HideInPlaceControl();
            Property property = propEnum.Property;
            if (property.Feel == null) property.Feel = new PropertyInPlaceControlFeel(this, () => new PropInPlaceTextbox(false));
            m_Editing = property;
            return property.Feel.ShowControl(ValueRect(m_Properties.IndexOf(property)), propEnum);
        }

        public void HideInPlaceControl()
        {
            if (m_Editing == null) return;
            m_Editing.Feel.HideControl();
            m_Editing.InPlaceCtrlInAction = null;
            m_Editing = null;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            int row = e.Y / BasicPropertyHeight;
            if (row >= 0 && row < m_Properties.Count && e.X >= LabelColumnWidth)
                ShowInPlaceControl(new PropertyEnumerator(m_Properties[row]));
            base.OnMouseDown(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            for (int row = 0; row < m_Properties.Count; row++)
            {
                Property property = m_Properties[row];
                Rectangle value = ValueRect(row);
                var label = new Rectangle(0, value.Y, LabelColumnWidth, value.Height);
                TextRenderer.DrawText(e.Graphics, property.Name, Font, label, ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                Color color = property.Value.ReadOnly ? DisabledForeColor : ForeColor;
                if (property.Value.Look != null)
                    property.Value.Look.OnDraw(e.Graphics, value, color, new PropertyEnumerator(property), null, false, PropertyValue.DrawValueIn.Column);
                else
                    TextRenderer.DrawText(e.Graphics, property.Value.DisplayString, Font, value, color, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                e.Graphics.DrawLine(SystemPens.ControlLight, 0, value.Bottom - 1, ClientSize.Width, value.Bottom - 1);
            }
            e.Graphics.DrawLine(SystemPens.ControlDark, LabelColumnWidth - 1, 0, LabelColumnWidth - 1, m_Properties.Count * BasicPropertyHeight);
            base.OnPaint(e);
        }
    }
}
