using System;
using System.Collections;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;

namespace ALBEDEXGeneralProcedures
{
    /// <summary>Namespace that clFloors.cs and clSelectedFloors.cs import; it holds nothing they use.</summary>
    internal static class ALBEDEXGeneralProceduresNamespace { }
}

namespace ZenreRix
{
    /// <summary>
    /// How one property shows in the grid. PropertiesDeluxeTypeConverter fills it from the
    /// property's attributes and resources, then hands it to the object's provider method, which
    /// may change any of it. Sorted by category, then order, then display name.
    /// </summary>
    public class PropertyAttributes : IComparable
    {
        public PropertyAttributes(string name)
        {
            Name = name;
            IsBrowsable = true;
        }

        public string Name { get; private set; }
        public bool IsBrowsable { get; set; }
        public bool IsReadOnly { get; set; }
        public string DisplayName { get; set; }
        public string Description { get; set; }
        public string Category { get; set; }
        public bool IsAdvanced { get; set; }
        public int Order { get; set; }
        public BMShowOnType PropertyAttributesBitmap { get; set; }

        /// <summary>The choices a list converter offers for this property; a provider method may fill it.</summary>
        public ICollection DropList { get; set; }

        public int CompareTo(object obj)
        {
            var other = (PropertyAttributes)obj;
            int result = string.Compare(Category, other.Category, StringComparison.CurrentCulture);
            if (result == 0) result = Order.CompareTo(other.Order);
            if (result == 0) result = string.Compare(DisplayName, other.DisplayName, StringComparison.CurrentCulture);
            return result;
        }
    }

    /// <summary>Position of a property within its category.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class PropertyOrderAttribute : Attribute
    {
        public PropertyOrderAttribute(int order)
        {
            Order = order;
        }

        public int Order { get; private set; }
    }

    /// <summary>Names the method of the object, taking a PropertyAttributes, that decides how the property shows.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class PropertyAttributesProviderAttribute : Attribute
    {
        private readonly string m_PropertyAttributesProviderName;

        public PropertyAttributesProviderAttribute(string propertyAttributesProviderName)
        {
            m_PropertyAttributesProviderName = propertyAttributesProviderName;
        }

        public MethodInfo GetPropertyAttributesProvider(object target)
        {
            return target.GetType().GetMethod(m_PropertyAttributesProviderName,
                BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null,
                new[] { typeof(PropertyAttributes) }, null);
        }
    }

    /// <summary>Resource keys and resource base name for a property's display name, description and category.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class GlobalizedPropertyAttribute : Attribute
    {
        public string DisplayNameId { get; set; }
        public string DescriptionId { get; set; }
        public string CategoryId { get; set; }
        public string BaseName { get; set; }
    }

    /// <summary>Resource base name for every property of a class.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class GlobalizedTypeAttribute : Attribute
    {
        public string BaseName { get; set; }
    }

    /// <summary>A property descriptor shown as its PropertyAttributes say.</summary>
    public class PropertyDescriptorEx : PropertyDescriptor
    {
        private readonly PropertyDescriptor m_Descriptor;
        private readonly PropertyAttributes m_Attributes;

        public PropertyDescriptorEx(PropertyDescriptor descriptor, PropertyAttributes propertyAttributes)
            : base(descriptor)
        {
            m_Descriptor = descriptor;
            m_Attributes = propertyAttributes;
        }

        public ICollection DropList { get { return m_Attributes.DropList ?? new object[0]; } }

        public override string DisplayName { get { return m_Attributes.DisplayName; } }
        public override string Description { get { return m_Attributes.Description; } }
        public override string Category { get { return m_Attributes.Category; } }
        public override bool IsReadOnly { get { return m_Attributes.IsReadOnly; } }
        public override bool IsBrowsable { get { return m_Attributes.IsBrowsable; } }
        public override Type ComponentType { get { return m_Descriptor.ComponentType; } }
        public override Type PropertyType { get { return m_Descriptor.PropertyType; } }

        public override bool CanResetValue(object component) { return m_Descriptor.CanResetValue(Owner(component)); }
        public override object GetValue(object component) { return m_Descriptor.GetValue(Owner(component)); }
        public override void ResetValue(object component) { m_Descriptor.ResetValue(Owner(component)); }
        public override void SetValue(object component, object value) { m_Descriptor.SetValue(Owner(component), value); }
        public override bool ShouldSerializeValue(object component) { return m_Descriptor.ShouldSerializeValue(Owner(component)); }

        private static object Owner(object component)
        {
            var wrapper = component as ObjectWrapper;
            return wrapper != null ? wrapper.SelectedObject : component;
        }
    }

    /// <summary>
    /// Wraps an object for a property grid so that its properties go through
    /// PropertiesDeluxeTypeConverter whatever converter its own type names.
    /// </summary>
    [TypeConverter(typeof(PropertiesDeluxeTypeConverter))]
    public class ObjectWrapper : ICustomTypeDescriptor
    {
        public ObjectWrapper(object selectedObject)
        {
            SelectedObject = selectedObject;
        }

        public object SelectedObject { get; set; }

        public AttributeCollection GetAttributes() { return TypeDescriptor.GetAttributes(SelectedObject, true); }
        public string GetClassName() { return TypeDescriptor.GetClassName(SelectedObject, true); }
        public string GetComponentName() { return TypeDescriptor.GetComponentName(SelectedObject, true); }
        public TypeConverter GetConverter() { return new PropertiesDeluxeTypeConverter(); }
        public EventDescriptor GetDefaultEvent() { return TypeDescriptor.GetDefaultEvent(SelectedObject, true); }
        public PropertyDescriptor GetDefaultProperty() { return TypeDescriptor.GetDefaultProperty(SelectedObject, true); }
        public object GetEditor(Type editorBaseType) { return TypeDescriptor.GetEditor(SelectedObject, editorBaseType, true); }
        public EventDescriptorCollection GetEvents() { return TypeDescriptor.GetEvents(SelectedObject, true); }
        public EventDescriptorCollection GetEvents(Attribute[] attributes) { return TypeDescriptor.GetEvents(SelectedObject, attributes, true); }
        public PropertyDescriptorCollection GetProperties() { return TypeDescriptor.GetProperties(SelectedObject, true); }
        public PropertyDescriptorCollection GetProperties(Attribute[] attributes) { return TypeDescriptor.GetProperties(SelectedObject, attributes, true); }
        public object GetPropertyOwner(PropertyDescriptor pd) { return SelectedObject; }
    }

    /// <summary>Days of the week as bits, Monday first.</summary>
    [Flags]
    public enum DaysMask : short
    {
        [Description("No Days Selected")]
        None = 0x00,
        Monday = 0x01,
        Tuesday = 0x02,
        Wednesday = 0x04,
        Thursday = 0x08,
        Friday = 0x10,
        Saturday = 0x20,
        Sunday = 0x40,
    }

    /// <summary>Days of the week as bits of one byte, Monday first.</summary>
    [Flags]
    public enum DaysMap : byte
    {
        None = 0x00,
        Monday = 0x01,
        Tuesday = 0x02,
        Wednesday = 0x04,
        Thursday = 0x08,
        Friday = 0x10,
        Saturday = 0x20,
        Sunday = 0x40,
    }

    /// <summary>A checked list of a [Flags] enum's values; EnumValue reads and sets the checked bits.</summary>
    public class FlagCheckedListBox : CheckedListBox
    {
        private Type m_EnumType;
        private bool m_Updating;

        public FlagCheckedListBox()
        {
            CheckOnClick = true;
        }

        public Enum EnumValue
        {
            get { return (Enum)Enum.ToObject(m_EnumType, GetCurrentValue()); }
            set
            {
                Items.Clear();
                m_EnumType = value.GetType();
                foreach (object v in Enum.GetValues(m_EnumType))
                {
                    uint bits = Convert.ToUInt32(Convert.ChangeType(v, Enum.GetUnderlyingType(m_EnumType)));
                    if (bits != 0) Items.Add(new FlagCheckedListBoxItem(bits, EnumHelpers.GetEnumDescription((Enum)v)));
                }
                UpdateCheckedItems(Convert.ToUInt32(Convert.ChangeType(value, Enum.GetUnderlyingType(m_EnumType))));
                Height = Math.Min(Items.Count, 16) * ItemHeight + 4;
            }
        }

        private uint GetCurrentValue()
        {
            uint sum = 0;
            for (int i = 0; i < Items.Count; i++)
                if (GetItemChecked(i)) sum |= ((FlagCheckedListBoxItem)Items[i]).value;
            return sum;
        }

        /// <summary>An item is checked when all its bits are set; a composite item follows its members.</summary>
        private void UpdateCheckedItems(uint value)
        {
            m_Updating = true;
            for (int i = 0; i < Items.Count; i++)
            {
                var item = (FlagCheckedListBoxItem)Items[i];
                SetItemChecked(i, item.value != 0 && (item.value & value) == item.value);
            }
            m_Updating = false;
        }

        protected override void OnItemCheck(ItemCheckEventArgs e)
        {
            base.OnItemCheck(e);
            if (m_Updating) return;
            var item = (FlagCheckedListBoxItem)Items[e.Index];
            uint value = GetCurrentValue();
            value = e.NewValue == CheckState.Checked ? value | item.value : value & ~item.value;
            BeginInvokeUpdate(value);
        }

        private void BeginInvokeUpdate(uint value)
        {
            // The list applies the new check only after this event returns.
            if (IsHandleCreated) BeginInvoke(new Action<uint>(UpdateCheckedItems), value);
            else UpdateCheckedItems(value);
        }
    }
}
