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

    public enum UIElementBorderStyle { Default, None, Solid, Inset, Raised, Etched, Rounded1, Rounded4 }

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
        public void BeginInit() { }
        public void EndInit() { }

        private Size m_ExpandedSize;

        public Size ExpandedSize
        {
            get { return m_ExpandedSize; }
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

        public new ImageList ImageList { get; set; }

        public event InitializeDataItemHandler InitializeDataItem;

        protected override void OnDataSourceChanged(EventArgs e)
        {
            base.OnDataSourceChanged(e);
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
            StyleSetName = styleSetName;
            HotTracking = hotTracking;
        }

        public string StyleSetName { get; private set; }
        public Infragistics.Win.DefaultableBoolean HotTracking { get; private set; }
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
