using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Reflection;
using System.Globalization;
using System.ComponentModel.Design;

namespace ZenreRix
{
    public class FloorNameConverter : TypeConverter
    {
        /// <summary>
        /// Converts the given object to the reference type.
        /// </summary>
        /// <param name="context">A formatter context. </param>
        /// <param name="culture">A CultureInfo object. </param>
        /// <param name="value">The Object to convert.</param>
        /// <param name="destType">The Type to convert the object to.</param>
        public override object ConvertTo(ITypeDescriptorContext context,
                                    System.Globalization.CultureInfo culture,
                                    object value, Type destType)
        {
            // Any non-null value that is not a clFloorsName throws, whatever the destination type.
            if (value != null)
                if (!(value is clFloorsName))
                    throw new Exception("The value type is not of type Floor Name!");

            if (destType == typeof(string))
            {
                // A null value shows as an empty string.
                if (value == null) return string.Empty;
                return ((clFloorsName)value).FloorName;
            }
            else if (destType == typeof(InstanceDescriptor))
            {
                if (value == null) return null;

                clFloorsName name  = value as clFloorsName;
                MemberInfo  info = null;
                object [] param  = null;

                // Designer code is generated through the (int, string) constructor. For example,
                // floor 3 "Lobby" becomes new clFloorsName(3, "Lobby").
                info = typeof(clFloorsName).GetConstructor(new Type[]{typeof(int), typeof(string)});
                param = new object[]{name.FloorNumber, name.FloorName};

                // If that constructor is removed, null is returned instead of a descriptor.
                if (info != null)
                    return new InstanceDescriptor(info, param);
                else
                    return null;
            }

            return base.ConvertTo(context, culture, value, destType);
        }

        /// <summary>
        /// Gets a value indicating whether this converter can convert an object in the given source type to the native type of the converter using the context. </summary>
        /// <returns>true if this converter can perform the conversion; otherwise, false.</returns>
        /// <param name="context">An ITypeDescriptorContext that provides a format context. </param>
        /// <param name="destType">A Type that represents the type you want to convert to. </param>
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            // These are the two destinations that ConvertTo handles itself.
            if (destType == typeof(string) ||
                destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
                return true;

            return base.CanConvertTo(context, destType);
        }

        /// <summary>
        /// Gets a value indicating whether this converter can convert an object of the given type to the type of this converter, using the specified context.
        /// </summary>
        /// <returns>true if this converter can perform the conversion; otherwise, false.</returns>
        /// <param name="context">An ITypeDescriptorContext that provides a format context. </param>
        /// <param name="srcType">A Type that represents the source type you want to convert into the type of this converter. </param>
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type srcType)
        {
            if (srcType == typeof(string))
                return true;

            return base.CanConvertFrom(context, srcType);
        }

        /// <summary>
        /// Converts the given value object to the type of this converter, using the specified context and culture information.
        /// </summary>
        /// <returns>An Object that represents the converted value.</returns>
        /// <param name="context">An ITypeDescriptorContext that provides a format context.</param>
        /// <param name="culture">The CultureInfo to use as the current culture.</param>
        /// <param name="value">The Object to convert.</param>
        public override object ConvertFrom(ITypeDescriptorContext context,
                                    System.Globalization.CultureInfo culture,
                                    object value)
        {
            // Null or empty input yields floor 0 with an empty name.
            if (value == null) return new clFloorsName();

            if (value is string)
            {
                if ((value as string).Length <= 0) return new clFloorsName();
                TypeConverter  converter = TypeDescriptor.GetConverter(typeof(int));
                // The text is the new name; the floor keeps the number of the floor being edited.
                // Without one, it becomes floor 1: "Roof" becomes (1, "Roof").
                clFloorsName current = context != null && context.PropertyDescriptor != null ? context.PropertyDescriptor.GetValue(context.Instance) as clFloorsName : null;
                clFloorsName retval = new clFloorsName(current != null ? current.FloorNumber : 1, value.ToString());

                return retval;
            }

            return base.ConvertFrom(context, culture, value);
        }
    }
}
