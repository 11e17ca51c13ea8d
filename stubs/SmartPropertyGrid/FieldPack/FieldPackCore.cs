// Stand-in for the core of the field-pack editor library (RenbeTra.SmartFieldPackEditor), which
// no registry serves: fields, field packs and the editor control they live in. It is compiled
// into 013's assembly, beside the library's own field classes. Only the members that 013, 014
// and 003 call are here; editing is keyboard-driven (digits, arrows, Delete) and drawing is plain
// WinForms text. Native Win32 calls are not to be had under Mono: Win32Calls does without them.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace RenbeTra.SmartFieldPackEditor.Properties
{
    public static class Resources
    {
        public static string ButtonField_Name { get { return "ButtonField"; } }
        public static string ButtonField_Label { get { return "..."; } }
    }
}

namespace RenbeTra.SmartFieldPackEditor
{
    /// <summary>The drawing and input helpers of the library, in managed code.</summary>
    public static class Win32Calls
    {
        public const int VK_DELETE = 0x2E;

        public struct TEXTMETRIC
        {
            public int tmHeight;
        }

        public static bool IsXPStyle() { return false; }

        public static void DrawText(Graphics graphics, string text, ref Rectangle rect, Font font, Color color, int flags)
        {
            TextRenderer.DrawText(graphics, text, font, rect, color, (TextFormatFlags)flags);
        }

        public static Size GetTextExtent(Graphics graphics, string text, Font font)
        {
            return TextRenderer.MeasureText(graphics, text ?? "", font, Size.Empty, TextFormatFlags.NoPadding);
        }

        /// <summary>
        /// The native GetTextMetrics fills the structure from the font selected into a device
        /// context; here the graphics argument is ignored and only tmHeight is set, from the font's
        /// Height.
        /// </summary>
        public static void GetTextMetrics(Graphics graphics, Font font, ref TEXTMETRIC metrics)
        {
            metrics.tmHeight = font.Height;
        }

        /// <summary>Synthesised key presses reach no window here; the caller's own key handling runs instead.</summary>
        public static void keybd_event(byte bVk, byte bScan, uint dwFlags, UIntPtr dwExtraInfo) { }

        /// <summary>
        /// The native SetWindowLongPtr changes an attribute of a window and returns its previous
        /// value; this stub changes nothing and always returns IntPtr.Zero, whatever the arguments.
        /// </summary>
        public static IntPtr SetWindowLongPtr(IntPtr hWnd, int nIndex, IntPtr dwNewLong) { return IntPtr.Zero; }

        /// <summary>
        /// Unlike the native IsChild, which works on any window handle, this one only sees windows
        /// that belong to WinForms controls of this process: Control.FromHandle gives null for any
        /// other handle, and the result is then false.
        /// </summary>
        public static bool IsChild(IntPtr hWndParent, IntPtr hWnd)
        {
            Control child = Control.FromHandle(hWnd), parent = Control.FromHandle(hWndParent);
            for (; child != null; child = child.Parent)
                if (child == parent) return true;
            return false;
        }
    }

    /// <summary>One part of a field pack: a number, a separator, a button, a check box.</summary>
    public abstract class Field
    {
        private FieldPack m_Owner;

        protected Field()
        {
            Selectable = true;
        }

        public string Name { get; set; }
        public bool ReadOnly { get; set; }
        public bool Actionable { get; set; }
        public virtual bool Selectable { get; set; }
        public object Value { get; set; }
        public bool EditionInProgress { get; set; }

        public Font Font
        {
            get { return m_Owner != null && m_Owner.OwnerEditor != null ? m_Owner.OwnerEditor.Font : Control.DefaultFont; }
        }

        public virtual string Text { get { return Value == null ? "" : Value.ToString(); } }

        public virtual FieldPack OwnerFieldPack
        {
            get { return m_Owner; }
            set { m_Owner = value; }
        }

        public virtual Size GetSize(Graphics graphics) { return GetSize(graphics, Text); }

        public Size GetSize(Graphics graphics, string text) { return Win32Calls.GetTextExtent(graphics, text, Font); }

        public virtual void Draw(Graphics graphics, Rectangle rect, bool selected)
        {
            rect = TranformRectIfRTL(rect);
            if (selected) graphics.FillRectangle(SystemBrushes.Highlight, rect);
            TextRenderer.DrawText(graphics, Text, Font, rect, selected ? SystemColors.HighlightText : SystemColors.WindowText,
                TextFormatFlags.NoPadding | TextFormatFlags.VerticalCenter);
        }

        public Rectangle TranformRectIfRTL(Rectangle rect)
        {
            FieldPackEditor editor = m_Owner == null ? null : m_Owner.OwnerEditor;
            if (editor == null || !editor.IsRightToLeft) return rect;
            rect.X = editor.ClientRectangle.Width - rect.Right;
            return rect;
        }

        public virtual bool IsValidChar(char c) { return false; }

        public virtual void OnKeyPress(KeyPressEventArgs e, out bool outOfEdition) { outOfEdition = false; }

        public virtual void OnMouseDown(MouseEventArgs e) { }
        public virtual void OnMouseMove(MouseEventArgs e) { }
        public virtual void OnMouseUp(MouseEventArgs e) { }
        public virtual void OnMouseLeave(EventArgs e) { }

        /// <summary>Up and down arrows step the field; a plain field does not step.</summary>
        public virtual void Step(int delta) { }
    }

    /// <summary>Fixed text between the fields of a pack.</summary>
    public class SeparatorField : Field
    {
        public SeparatorField(string text)
        {
            Name = "Separator";
            Value = text;
            ReadOnly = true;
        }

        public override bool Selectable { get { return false; } set { } }
    }

    /// <summary>
    /// A whole number typed digit by digit. The typed digits are held in ValueCurrentlyInEdition
    /// until the field is full or left, then CommitChanges hands the number to the pack.
    /// </summary>
    public class NumericField : Field
    {
        private readonly int m_Digits;
        private string m_Typed = "";

        public NumericField(string name, int digits, int minValue, int maxValue)
        {
            Name = name;
            m_Digits = digits;
            MinValue = minValue;
            MaxValue = maxValue;
        }

        public int MinValue { get; set; }
        public int MaxValue { get; set; }

        public int ValueCurrentlyInEdition
        {
            get { return m_Typed.Length == 0 ? 0 : int.Parse(m_Typed, CultureInfo.InvariantCulture); }
        }

        public override string Text
        {
            get { return EditionInProgress ? m_Typed : GetText(Value); }
        }

        public virtual string GetText(object value)
        {
            return value == null ? "" : Convert.ToInt32(value).ToString(new string('0', m_Digits));
        }

        public override bool IsValidChar(char c) { return char.IsDigit(c); }

        public override void OnKeyPress(KeyPressEventArgs e, out bool outOfEdition)
        {
            outOfEdition = false;
            if (!char.IsDigit(e.KeyChar)) return;
            if (!EditionInProgress) m_Typed = "";
            EditionInProgress = true;
            m_Typed += e.KeyChar;
            if (m_Typed.Length >= m_Digits)
            {
                CommitChanges();
                outOfEdition = true;
            }
        }

        /// <summary>Ends the edition: the typed number, kept within MinValue and MaxValue, becomes the field's part of the pack's value.</summary>
        protected virtual void CommitChanges()
        {
            int value = Math.Max(MinValue, Math.Min(MaxValue, ValueCurrentlyInEdition));
            EditionInProgress = false;
            OwnerFieldPack.ComputeAndSetValueFromField(this, value);
        }

        public void EndEdition()
        {
            if (EditionInProgress) CommitChanges();
        }

        public override void Step(int delta)
        {
            EditionInProgress = false;
            int value = (Value == null ? MinValue : Convert.ToInt32(Value)) + delta;
            if (value > MaxValue) value = MinValue;
            if (value < MinValue) value = MaxValue;
            OwnerFieldPack.ComputeAndSetValueFromField(this, value);
        }
    }

    /// <summary>A button at either end of an editor (check box, drop-down, up/down).</summary>
    public class UpDownButtonField : Field
    {
        public enum ButtonID { None, Up, Down }

        public UpDownButtonField()
        {
            Name = "UpDown";
            ReadOnly = true;
        }

        public override bool Selectable { get { return false; } set { } }
    }

    /// <summary>The buttons at the ends of an editor.</summary>
    public class ExtremityButtonPack : FieldPack
    {
        public static readonly string FieldPackName = "ExtremityButtonPack";

        public ExtremityButtonPack() : base(FieldPackName) { }
    }

    /// <summary>
    /// A group of fields that together show and edit one value. Setting Value shows it in the
    /// fields; a field's edit comes back through ComputeAndSetValueFromField.
    /// </summary>
    public abstract class FieldPack
    {
        private readonly List<Field> m_Fields = new List<Field>();
        private object m_Value;

        protected FieldPack(string name)
        {
            Name = name;
            Enabled = true;
            NullString = "";
            FixedWidth = true;
        }

        public string Name { get; private set; }
        public FieldPackEditor OwnerEditor { get; internal set; }
        public bool Enabled { get; set; }
        public int FieldSeparatorWidth { get; set; }
        public string NullString { get; set; }
        public bool FixedWidth { get; set; }
        public Rectangle CurrentlyDisplayedAtRect { get; internal set; }
        public IList<Field> Fields { get { return m_Fields; } }

        public CultureInfo CultureInfo
        {
            get { return OwnerEditor != null ? OwnerEditor.CultureInfo : CultureInfo.CurrentCulture; }
        }

        public event EventHandler ValueChanged;
        public event EventHandler MinValueChanged;
        public event EventHandler MaxValueChanged;

        protected void AddField(Field field)
        {
            field.OwnerFieldPack = this;
            m_Fields.Add(field);
        }

        public virtual object Value
        {
            get { return m_Value; }
            set
            {
                m_Value = Normalize(value);
                ShowValueInFields();
                if (ValueChanged != null) ValueChanged(this, EventArgs.Empty);
                if (OwnerEditor != null) OwnerEditor.PackValueChanged(this);
            }
        }

        public virtual string Text
        {
            get
            {
                if (m_Value == null) return NullString;
                var text = new System.Text.StringBuilder();
                foreach (Field field in m_Fields) text.Append(field.Text);
                return text.ToString();
            }
        }

        /// <summary>Puts a value into the pack's own type and limits.</summary>
        protected virtual object Normalize(object value) { return value; }

        /// <summary>Sets each field from the pack's value.</summary>
        protected virtual void ShowValueInFields() { }

        /// <summary>A field's new part becomes a new value of the pack.</summary>
        public virtual void ComputeAndSetValueFromField(Field field, object value)
        {
            field.Value = value;
        }

        protected void RaiseMinValueChanged() { if (MinValueChanged != null) MinValueChanged(this, EventArgs.Empty); }
        protected void RaiseMaxValueChanged() { if (MaxValueChanged != null) MaxValueChanged(this, EventArgs.Empty); }
    }

    /// <summary>Colours the editor draws its buttons with.</summary>
    public class EditorDrawManager
    {
        public Color GetButtonTextColor(bool enabled) { return enabled ? SystemColors.ControlText : SystemColors.GrayText; }
    }

    public class DropDownEventArgs : EventArgs
    {
        public DropDownEventArgs(DropDownContainer container) { DropDownContainer = container; }
        public DropDownContainer DropDownContainer { get; private set; }
    }

    /// <summary>The window a drop-down's content shows in.</summary>
    public class DropDownContainer : Form
    {
        public DropDownContainer(Control content)
        {
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            ContentControl = content;
            ClientSize = content.Size;
            content.Dock = DockStyle.Fill;
            Controls.Add(content);
        }

        public Control ContentControl { get; private set; }

        public void CancelMessageHook() { }
    }

    /// <summary>
    /// The editor control: a row of field packs, one field selected at a time. Digits go to the
    /// selected field, Left/Right move between fields, Up/Down step the field, Delete clears the
    /// value when AcceptsDeleteKey.
    /// </summary>
    public class FieldPackEditor : Control
    {
        private readonly List<FieldPack> m_Packs = new List<FieldPack>();
        private readonly EditorDrawManager m_DrawManager = new EditorDrawManager();
        private Field m_SelectedField;
        private DropDownContainer m_DropDown;
        private int m_UpdateCount;
        private CultureInfo m_CultureInfo = CultureInfo.CurrentCulture;

        public FieldPackEditor()
        {
            SetStyle(ControlStyles.Selectable | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            BackColor = SystemColors.Window;
            NullString = "";
        }

        public EditorDrawManager DrawManager { get { return m_DrawManager; } }
        public bool IsRightToLeft { get { return RightToLeft == RightToLeft.Yes; } }
        public bool ShowUpDown { get; set; }
        public bool ShowCheckBox { get; set; }
        public bool ShowDropDown { get; set; }
        public bool ShowTextBoxButton { get; set; }
        public Color DisabledForeColor { get; set; }
        public bool AcceptsDeleteKey { get; set; }
        public Size Offset { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public bool FixedWidth { get; set; }
        public bool ChangeValueAtFieldBounds { get; set; }
        private string m_NullString;

        public string NullString
        {
            get { return m_NullString; }
            set
            {
                m_NullString = value;
                foreach (FieldPack pack in m_Packs) pack.NullString = value;
                Invalidate();
            }
        }

        public CultureInfo CultureInfo
        {
            get { return m_CultureInfo; }
            set { m_CultureInfo = value ?? CultureInfo.CurrentCulture; Invalidate(); }
        }

        /// <summary>The value of the editor's main pack.</summary>
        public virtual object Value
        {
            get { return m_Packs.Count == 0 ? null : m_Packs[0].Value; }
            set { if (m_Packs.Count > 0) m_Packs[0].Value = value; }
        }

        public override string Text
        {
            get
            {
                var text = new System.Text.StringBuilder();
                foreach (FieldPack pack in m_Packs)
                {
                    if (text.Length > 0 && pack.Fields.Count > 0) text.Append(' ');
                    text.Append(pack.Text);
                }
                return text.ToString();
            }
            set { }
        }

        public Field SelectedField
        {
            get { return m_SelectedField; }
            set
            {
                if (m_SelectedField is NumericField && m_SelectedField != value) ((NumericField)m_SelectedField).EndEdition();
                m_SelectedField = value;
                Invalidate();
            }
        }

        public event EventHandler ValueChanged;

        protected void AddFieldPack(FieldPack pack)
        {
            pack.OwnerEditor = this;
            m_Packs.Add(pack);
        }

        protected void RemoveFieldPack(FieldPack pack)
        {
            pack.OwnerEditor = null;
            m_Packs.Remove(pack);
            if (m_SelectedField != null && m_SelectedField.OwnerFieldPack == pack) m_SelectedField = null;
        }

        public FieldPack GetFieldPack(string name)
        {
            return m_Packs.Find(p => p.Name == name);
        }

        internal void PackValueChanged(FieldPack pack)
        {
            Invalidate();
            OnValueChanged(pack, EventArgs.Empty);
        }

        protected virtual void OnValueChanged(FieldPack fieldPack, EventArgs eventargs)
        {
            if (ValueChanged != null) ValueChanged(this, eventargs);
        }

        private List<Field> EditableFields()
        {
            var fields = new List<Field>();
            foreach (FieldPack pack in m_Packs)
                if (pack.Enabled) foreach (Field f in pack.Fields) if (f.Selectable && !f.ReadOnly) fields.Add(f);
            return fields;
        }

        public void SelectFirstEditableField()
        {
            List<Field> fields = EditableFields();
            SelectedField = fields.Count > 0 ? fields[0] : null;
        }

        public void RecalcLayout() { Invalidate(); }

        public void BeginUpdate() { m_UpdateCount++; }

        public void EndUpdate()
        {
            if (m_UpdateCount > 0) m_UpdateCount--;
            if (m_UpdateCount == 0) Invalidate();
        }

        public void DoDropDown()
        {
            Control content = CreateDropDownContent();
            if (content == null) return;
            m_DropDown = new DropDownContainer(content) { Location = PointToScreen(new Point(0, Height)) };
            OnDropDown(new DropDownEventArgs(m_DropDown));
            m_DropDown.Show();
        }

        public void CloseDropDown(bool acceptValue)
        {
            if (m_DropDown == null) return;
            DropDownContainer dropDown = m_DropDown;
            m_DropDown = null;
            dropDown.Hide();
            OnCloseUp(new DropDownEventArgs(dropDown));
            dropDown.Dispose();
        }

        /// <summary>The control a drop-down shows; editors without one return null.</summary>
        protected virtual Control CreateDropDownContent() { return null; }

        protected virtual void OnDropDown(DropDownEventArgs eventargs) { }

        protected virtual void OnCloseUp(DropDownEventArgs eventargs) { }

        public void DrawButton(Graphics graphics, Rectangle rect, bool pressed, bool hover, bool editorEnabled, bool packEnabled)
        {
            ButtonRenderer.DrawButton(graphics, rect, !(editorEnabled && packEnabled)
                ? System.Windows.Forms.VisualStyles.PushButtonState.Disabled
                : pressed ? System.Windows.Forms.VisualStyles.PushButtonState.Pressed
                : hover ? System.Windows.Forms.VisualStyles.PushButtonState.Hot
                : System.Windows.Forms.VisualStyles.PushButtonState.Normal);
        }

        public virtual void DrawCheckBox(CheckboxField field, Graphics graphics, Rectangle buttonRect, bool drawPressed, bool drawHoverEffect, bool selected)
        {
            ControlPaint.DrawCheckBox(graphics, buttonRect, field.Checked ? ButtonState.Checked : ButtonState.Normal);
        }

        public virtual void DrawDropDownButton(Graphics graphics, Rectangle buttonRect, bool drawPressed, bool drawHoverEffect, bool enabled, bool clickable)
        {
            ControlPaint.DrawComboButton(graphics, buttonRect, enabled ? ButtonState.Normal : ButtonState.Inactive);
        }

        public virtual void DrawUpDownButton(Graphics graphics, Rectangle buttonRect, UpDownButtonField.ButtonID pushedButton, UpDownButtonField.ButtonID overButton, bool enabled, bool clickable)
        {
            var half = new Rectangle(buttonRect.X, buttonRect.Y, buttonRect.Width, buttonRect.Height / 2);
            ControlPaint.DrawScrollButton(graphics, half, ScrollButton.Up, pushedButton == UpDownButtonField.ButtonID.Up ? ButtonState.Pushed : ButtonState.Normal);
            half.Y += half.Height;
            ControlPaint.DrawScrollButton(graphics, half, ScrollButton.Down, pushedButton == UpDownButtonField.ButtonID.Down ? ButtonState.Pushed : ButtonState.Normal);
        }

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left: case Keys.Right: case Keys.Up: case Keys.Down: case Keys.Delete:
                    return true;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            List<Field> fields = EditableFields();
            int index = fields.IndexOf(m_SelectedField);
            switch (e.KeyCode)
            {
                case Keys.Left:
                    if (index > 0) SelectedField = fields[index - 1];
                    break;
                case Keys.Right:
                    if (index >= 0 && index < fields.Count - 1) SelectedField = fields[index + 1];
                    break;
                case Keys.Up:
                case Keys.Down:
                    if (m_SelectedField != null) m_SelectedField.Step(e.KeyCode == Keys.Up ? 1 : -1);
                    break;
                case Keys.Delete:
                    if (AcceptsDeleteKey) Value = null;
                    break;
            }
            base.OnKeyDown(e);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            if (m_SelectedField == null) SelectFirstEditableField();
            base.OnGotFocus(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            if (m_SelectedField == null) SelectFirstEditableField();
            if (m_SelectedField != null && m_SelectedField.IsValidChar(e.KeyChar))
            {
                bool outOfEdition;
                m_SelectedField.OnKeyPress(e, out outOfEdition);
                if (outOfEdition)
                {
                    List<Field> fields = EditableFields();
                    int index = fields.IndexOf(m_SelectedField);
                    if (index >= 0 && index < fields.Count - 1) m_SelectedField = fields[index + 1];
                }
                e.Handled = true;
                Invalidate();
            }
            base.OnKeyPress(e);
        }

        /// <summary>Lets a caller type a character into the editor as a key press would.</summary>
        public void TypeChar(char c)
        {
            OnKeyPress(new KeyPressEventArgs(c));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Color color = Enabled ? ForeColor : DisabledForeColor.IsEmpty ? SystemColors.GrayText : DisabledForeColor;
            int x = Offset.Width;
            foreach (FieldPack pack in m_Packs)
            {
                int start = x;
                if (pack.Value == null && pack.Fields.Count > 0)
                {
                    TextRenderer.DrawText(e.Graphics, pack.NullString, Font, new Point(x, Offset.Height), color);
                    x += Win32Calls.GetTextExtent(e.Graphics, pack.NullString, Font).Width;
                }
                else
                {
                    foreach (Field field in pack.Fields)
                    {
                        Size size = field.GetSize(e.Graphics);
                        var rect = new Rectangle(x, Offset.Height, size.Width, ClientSize.Height - Offset.Height);
                        field.Draw(e.Graphics, rect, field == m_SelectedField && Focused);
                        x += size.Width + pack.FieldSeparatorWidth;
                    }
                }
                pack.CurrentlyDisplayedAtRect = new Rectangle(start, 0, x - start, ClientSize.Height);
                x += 4;
            }
            base.OnPaint(e);
        }
    }
}
