/*
 * Gives property-grid summary text for floor collections while letting them expand. A
 * clSelectedFloors shows a fixed label, and a clFloors shows its count, so three floors give
 * "Floor Names ( 3 )".
 */
using System;
using System.ComponentModel;

namespace ZenreRix
{
    public class FloorNamesCollectionConverter :  ExpandableObjectConverter
    {
        #region ExpandableObjectConverter Methods

        public override object ConvertTo(ITypeDescriptorContext context,
                                        System.Globalization.CultureInfo culture,
                                        object value, Type destType)
        {
   
            if (destType == typeof(string) && value is clSelectedFloors)
                return "Selected Floors...";

            // Any other value, or a target other than string, falls through to the base converter.
            if (destType == typeof(string) && value is clFloors)
                return "Floor Names ( " + ((clFloors)value).Count + " )"; 


            // Always call the base to see if it can perform the conversion.
            return base.ConvertTo(context, culture, value, destType);
        }

        /// <summary>
        /// Only string is reported as a target type, and the base CanConvertTo is not consulted.
        /// </summary>
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            return destType == typeof(string);
        }

        public override bool CanConvertFrom(ITypeDescriptorContext context, Type srcType)
        {
            return srcType == typeof(clSelectedFloors) || srcType == typeof(clFloors);
        }
        #endregion
    }
}
