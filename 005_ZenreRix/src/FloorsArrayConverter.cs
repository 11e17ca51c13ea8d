/*
 * Shows any string array as the fixed text "Floors..." in the property grid, whatever its length
 * or contents. Every other conversion is left to ArrayConverter.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace ZenreRix
{
    public class FloorsArrayConverter : ArrayConverter
    {
        #region ArrayConverter Methods

        public override object ConvertTo(ITypeDescriptorContext context,
                                        CultureInfo culture,
                                        object value, Type destType)
        {
   
            if (destType == typeof(string) && value is string[])
                return "Floors...";

            // Always call the base to see if it can perform the conversion.
            return base.ConvertTo(context, culture, value, destType);
        }
  #endregion
    }
}
