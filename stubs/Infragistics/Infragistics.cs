// Stand-in for the Infragistics WinForms controls (a commercial library no registry serves). Each
// type sits on the plain WinForms control that does the same job; only the members the project
// calls are here.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    public enum TextTrimming { None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }

    public enum UIElementBorderStyle { Default, None, Solid, Inset, InsetSoft, Raised, Etched, Rounded1, Rounded4 }

    public enum DefaultableBoolean { Default, True, False }

    /// <summary>Look settings of a control or list item: text trimming and an image.</summary>
    public class Appearance
    {
        public TextTrimming TextTrimming { get; set; }
        public object Image { get; set; }
    }

    /// <summary>One item of an option set or combo list: its value and its text.</summary>
    public class ValueListItem
    {
        public ValueListItem() { Appearance = new Appearance(); }

        public ValueListItem(object dataValue, string displayText) : this()
        {
            DataValue = dataValue;
            DisplayText = displayText;
        }

        public object DataValue { get; set; }
        public string DisplayText { get; set; }
        public Appearance Appearance { get; private set; }
        public int ListIndex { get; internal set; }

        public override string ToString() { return DisplayText; }
    }

    public class InitializeDataItemEventArgs : EventArgs
    {
        public InitializeDataItemEventArgs(ValueListItem item) { ValueListItem = item; }
        public ValueListItem ValueListItem { get; private set; }
    }

    public delegate void InitializeDataItemHandler(object sender, InitializeDataItemEventArgs e);
}

namespace Infragistics.Win.Misc
{
    public enum GroupBoxBorderStyle { Default, None, Rectangular3D, RectangularSolid, Rounded4, Rounded4Solid, Etched }

    public class UltraButton : Button
    {
    }

    public class UltraLabel : Label
    {
    }

    public class UltraGroupBox : GroupBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }

        public new GroupBoxBorderStyle BorderStyle { get; set; }
        public Infragistics.Win.UIElementBorderStyle HeaderBorderStyle { get; set; }
    }

    /// <summary>A group box whose header button shows or hides its panel.</summary>
    public class UltraExpandableGroupBox : GroupBox, ISupportInitialize
    {
        /// <summary>
        /// BeginInit and EndInit do nothing here, and there is no header button or Expanded state,
        /// so the panel always shows; the Infragistics box collapses and expands it from the
        /// header.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }

        private Size m_ExpandedSize;

        public Size ExpandedSize
        {
            get { return m_ExpandedSize; }
            // Setting ExpandedSize resizes the box at once, because this stub is never collapsed;
            // in Infragistics it is the size the box takes when expanded.
            set { m_ExpandedSize = value; Size = value; }
        }
    }

    public class UltraExpandableGroupBoxPanel : Panel
    {
    }
}

namespace Infragistics.Win.UltraWinEditors
{
    using Infragistics.Win;

    public enum TrackBarViewStyle { Default, Standard, Reverse, ReverseVertical }

    public class UltraTextEditor : TextBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UltraCheckEditor : CheckBox
    {
        public UltraCheckEditor()
        {
            Appearance = new Infragistics.Win.Appearance();
            CheckedAppearance = new Infragistics.Win.Appearance();
        }

        /// <summary>
        /// Appearance and CheckedAppearance are only held, and nothing draws with them, so their
        /// trimming and image have no effect here, unlike Infragistics.
        /// </summary>
        public new Infragistics.Win.Appearance Appearance { get; set; }
        public Infragistics.Win.Appearance CheckedAppearance { get; set; }

        /// <summary>The checked state as a value: true, false, or null for indeterminate.</summary>
        public object CheckedValue
        {
            get { return CheckState == CheckState.Indeterminate ? null : (object)Checked; }
            set
            {
                if (value == null) CheckState = CheckState.Indeterminate;
                else Checked = Convert.ToBoolean(value);
            }
        }
    }

    /// <summary>A row of option buttons, one per item; Value is the checked item's DataValue.</summary>
    public class UltraOptionSet : FlowLayoutPanel, ISupportInitialize
    {
        private readonly ItemList m_Items;
        private object m_Value;

        public UltraOptionSet()
        {
            m_Items = new ItemList(this);
        }

        public ItemList Items { get { return m_Items; } }

        public new UIElementBorderStyle BorderStyle { get; set; }

        public event EventHandler ValueChanged;

        public object Value
        {
            get { return m_Value; }
            set
            {
                m_Value = value;
                foreach (RadioButton button in Controls)
                    button.Checked = Equals(((ValueListItem)button.Tag).DataValue, value);
                if (ValueChanged != null) ValueChanged(this, EventArgs.Empty);
            }
        }

        public void BeginInit() { }

        public void EndInit() { }

        public class ItemList : List<ValueListItem>
        {
            private readonly UltraOptionSet m_Owner;

            internal ItemList(UltraOptionSet owner) { m_Owner = owner; }

            /// <summary>
            /// Only this AddRange creates option buttons; items added through the inherited Add or
            /// Insert stay in the list without a button, while Infragistics shows every item of
            /// Items.
            /// </summary>
            public new void AddRange(IEnumerable<ValueListItem> items)
            {
                foreach (ValueListItem item in items)
                {
                    item.ListIndex = Count;
                    Add(item);
                    var button = new RadioButton { Text = item.DisplayText, Tag = item, AutoSize = true };
                    button.CheckedChanged += delegate
                    {
                        if (button.Checked && !Equals(m_Owner.m_Value, item.DataValue)) m_Owner.Value = item.DataValue;
                    };
                    m_Owner.Controls.Add(button);
                }
            }
        }
    }

    public class TickmarkSettings
    {
        public int Frequency { get; set; }
    }

    /// <summary>A track bar; ReverseVertical puts MinValue at the top.</summary>
    public class UltraTrackBar : TrackBar, ISupportInitialize
    {
        public UltraTrackBar()
        {
            TickmarkSettingsMajor = new TickmarkSettings();
            TickmarkSettingsMinor = new TickmarkSettings();
        }

        public TrackBarViewStyle ViewStyle { get; set; }
        public TickmarkSettings TickmarkSettingsMajor { get; private set; }
        public TickmarkSettings TickmarkSettingsMinor { get; private set; }

        public int MaxValue
        {
            get { return Maximum; }
            set { Maximum = value; }
        }

        public new int Value
        {
            get { return ViewStyle == TrackBarViewStyle.ReverseVertical ? Maximum + Minimum - base.Value : base.Value; }
            set { base.Value = ViewStyle == TrackBarViewStyle.ReverseVertical ? Maximum + Minimum - value : value; }
        }

        public new void BeginInit() { base.BeginInit(); }

        public new void EndInit()
        {
            // Only the major tick frequency is used, and only when EndInit runs; minor tick
            // settings and any later changes are ignored, while Infragistics draws both kinds of
            // tick.
            if (TickmarkSettingsMajor.Frequency > 0) TickFrequency = TickmarkSettingsMajor.Frequency;
            base.EndInit();
        }
    }

    /// <summary>A drop-down list bound to a data source; each item can carry an image.</summary>
    public class UltraComboEditor : ComboBox
    {
        public UltraComboEditor()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
        }

        /// <summary>
        /// The ImageList is only held and no item image is drawn, unlike Infragistics, which shows
        /// an item's image beside its text.
        /// </summary>
        public new ImageList ImageList { get; set; }

        public event InitializeDataItemHandler InitializeDataItem;

        protected override void OnDataSourceChanged(EventArgs e)
        {
            base.OnDataSourceChanged(e);
            // The event fires only when the data source changes and a handler is attached, and
            // each ValueListItem is dropped afterwards, so an image or text a handler sets on it
            // changes nothing in the list.
            if (InitializeDataItem == null) return;
            for (int i = 0; i < Items.Count; i++)
            {
                var item = new ValueListItem(FilterItemOnProperty(Items[i], ValueMember), GetItemText(Items[i])) { ListIndex = i };
                InitializeDataItem(this, new InitializeDataItemEventArgs(item));
            }
        }
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>The grid is only imported by the project; nothing of it is used.</summary>
    internal static class UltraWinGridNamespace { }
}

namespace Infragistics.Win.AppStyling.Runtime
{
    public class InboxControlStyleSettings
    {
        public InboxControlStyleSettings(string styleSetName, Infragistics.Win.DefaultableBoolean hotTracking)
        {
        }
    }

    /// <summary>Holds the style settings given to each control; plain WinForms keeps its own look.</summary>
    public class InboxControlStyler : Component
    {
        private readonly Dictionary<Control, InboxControlStyleSettings> m_Settings = new Dictionary<Control, InboxControlStyleSettings>();

        public InboxControlStyler(IContainer container)
        {
            if (container != null) container.Add(this);
        }

        public void SetStyleSettings(Control control, InboxControlStyleSettings settings)
        {
            m_Settings[control] = settings;
        }
    }
}

namespace Infragistics.Win
{
    /// <summary>A control drawn through UI elements.</summary>
    public interface IUltraControl
    {
    }

    [Flags]
    public enum AppearancePropFlags { None = 0, BackColor = 1, ForeColor = 2, BorderColor = 4 }

    /// <summary>The resolved look of an element.</summary>
    public struct AppearanceData
    {
        public Color BackColor;
        public Color ForeColor;
        public Color BorderColor;
    }

    public struct UIElementDrawParams
    {
        public Graphics Graphics;
    }

    /// <summary>A time zone as the time-zone controls show it.</summary>
    public class TimeZoneInfo
    {
        public TimeZoneInfo(System.TimeZoneInfo zone)
        {
            StandardName = zone.StandardName;
            UtcOffset = zone.BaseUtcOffset;
            DisplayName = zone.DisplayName;
        }

        public string StandardName { get; private set; }
        public string DisplayName { get; private set; }
        public TimeSpan UtcOffset { get; private set; }

        public override string ToString() { return DisplayName; }
    }

    public class UIElementsCollection : List<UIElement>
    {
    }

    /// <summary>
    /// A rectangle of a control that draws itself (back colour, image, borders, foreground)
    /// and positions and draws its child elements.
    /// </summary>
    public abstract class UIElement
    {
        protected UIElementsCollection childElementsCollection;
        private readonly UIElement m_Parent;
        private bool m_ChildrenDirty = true;

        protected UIElement(UIElement parent)
        {
            m_Parent = parent;
        }

        public virtual Control Control { get { return m_Parent == null ? null : m_Parent.Control; } }

        public Rectangle Rect { get; set; }

        public virtual UIElementBorderStyle BorderStyle { get { return UIElementBorderStyle.None; } }

        public Rectangle RectInsideBorders
        {
            get
            {
                int width = BorderStyle == UIElementBorderStyle.None || BorderStyle == UIElementBorderStyle.Default ? 0
                    : BorderStyle == UIElementBorderStyle.Solid ? 1 : 2;
                Rectangle inside = Rect;
                inside.Inflate(-width, -width);
                return inside;
            }
        }

        public UIElementsCollection ChildElements
        {
            get { return childElementsCollection ?? (childElementsCollection = new UIElementsCollection()); }
        }

        public void DirtyChildElements(bool invalidate)
        {
            m_ChildrenDirty = true;
            if (invalidate && Control != null) Control.Invalidate();
        }

        /// <summary>Takes the first element of the type out of the old children, for reuse.</summary>
        public static UIElement ExtractExistingElement(UIElementsCollection elements, Type type, bool remove)
        {
            if (elements == null) return null;
            UIElement found = elements.Find(e => e.GetType() == type);
            if (found != null && remove) elements.Remove(found);
            return found;
        }

        protected virtual void PositionChildElements() { }

        protected virtual void InitAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
        {
            if ((requestedProps & AppearancePropFlags.BorderColor) != 0) appearance.BorderColor = SystemColors.WindowFrame;
            if ((requestedProps & AppearancePropFlags.BackColor) != 0) appearance.BackColor = Control != null ? Control.BackColor : SystemColors.Control;
            requestedProps = AppearancePropFlags.None;
        }

        protected virtual void DrawBackColor(ref UIElementDrawParams drawParams)
        {
            AppearanceData appearance = Appearance(AppearancePropFlags.BackColor);
            using (var brush = new SolidBrush(appearance.BackColor)) drawParams.Graphics.FillRectangle(brush, Rect);
        }

        protected virtual void DrawImageBackground(ref UIElementDrawParams drawParams) { }

        protected virtual void DrawForeground(ref UIElementDrawParams drawParams) { }

        /// <summary>
        /// Every style other than None and Default is drawn as a one-pixel solid line, although
        /// RectInsideBorders leaves two pixels for styles other than Solid; Infragistics shades
        /// inset, raised and rounded borders.
        /// </summary>
        protected virtual void DrawBorders(ref UIElementDrawParams drawParams)
        {
            if (RectInsideBorders == Rect) return;
            AppearanceData appearance = Appearance(AppearancePropFlags.BorderColor);
            using (var pen = new Pen(appearance.BorderColor))
                drawParams.Graphics.DrawRectangle(pen, Rect.X, Rect.Y, Rect.Width - 1, Rect.Height - 1);
        }

        private AppearanceData Appearance(AppearancePropFlags flags)
        {
            var appearance = new AppearanceData();
            InitAppearance(ref appearance, ref flags);
            return appearance;
        }

        public void Draw(Graphics graphics)
        {
            if (m_ChildrenDirty)
            {
                PositionChildElements();
                m_ChildrenDirty = false;
            }
            var drawParams = new UIElementDrawParams { Graphics = graphics };
            DrawBackColor(ref drawParams);
            DrawImageBackground(ref drawParams);
            DrawBorders(ref drawParams);
            DrawForeground(ref drawParams);
            if (childElementsCollection != null)
                foreach (UIElement child in childElementsCollection) child.Draw(graphics);
        }
    }

    /// <summary>The element that covers a whole control.</summary>
    public abstract class ControlUIElementBase : UIElement
    {
        private readonly Control m_Control;

        protected ControlUIElementBase(Control control, IUltraControl ultraControl) : base(null)
        {
            m_Control = control;
        }

        public override Control Control { get { return m_Control; } }
    }

    /// <summary>A control that paints through its main UI element.</summary>
    public abstract class UltraControlBase : Control, IUltraControl
    {
        protected abstract ControlUIElementBase ControlUIElement { get; }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            ControlUIElement.Rect = ClientRectangle;
            ControlUIElement.DirtyChildElements(true);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            ControlUIElement.Rect = ClientRectangle;
            ControlUIElement.Draw(e.Graphics);
            base.OnPaint(e);
        }
    }
}
