/*
 * Shows both a string array and a single string as the fixed text "Floors..." when converting to
 * string, so the grid never displays the value itself. Other conversions go to StringConverter.
 */
using System;
using System.ComponentModel;
using System.Globalization;


namespace ZenreRix
{
    public class FloorsStringConverter : StringConverter
    {
        #region StringConverter Methods

        public override object ConvertTo(ITypeDescriptorContext context,
                                        CultureInfo culture,
                                        object value, Type destType)
        {
   
            if (destType == typeof(string) && value is string[])
                return "Floors...";

            if (destType == typeof(string) && value is string)
                return "Floors...";

            // Always call the base to see if it can perform the conversion.
            return base.ConvertTo(context, culture, value, destType);
        }
  #endregion
    }
}
