/*
 * Turns enum values into display text and back, using the DescriptionAttribute on each enum field
 * and, in some helpers, a ResourceManager lookup on that text. GetDetailsFromEnum builds name,
 * description and raw-value records. The two array builders turn those records into string tables
 * indexed by the numeric value. EnumerationDetails converts the boxed raw value to byte, int or
 * long. The parsing helpers match a description first and fall back to Enum.Parse by name. Every
 * member is static and keeps no state.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Resources;

namespace ZenreRix
{

    public class EnumHelpers
    {
        public class EnumerationDetails
        {
            public string EnumName { get; set; }
            public string EnumDescription { get; set; }

            /// <summary>
            /// Holds the raw constant from GetRawConstantValue, boxed in the enum's underlying
            /// type, such as int for a default enum.
            /// </summary>
            public object EnumKey { get; set; }

            /// <summary>
            /// The EnumKey cast to byte
            /// </summary>
            public byte ByteVal
            {
                get
                {
                    try
                    {
                        // Unboxes directly when the key is already a byte; otherwise Convert
                        // throws for values outside 0 to 255, and the catch turns that into 0, so
                        // 300 reads as 0.
                        if (this.EnumKey is byte)
                            return (byte)(this.EnumKey);
                        else
                            return Convert.ToByte(this.EnumKey);
                    }
                    catch
                    {
                        return 0;
                    }

                }

            }

            /// <summary>
            /// The EnumKey cast to int
            /// </summary>
            public int IntVal
            {
                get
                {
                    try
                    {
                        // Same pattern as ByteVal: a uint key of 3000000000 overflows Int32 and
                        // yields 0.
                        if (this.EnumKey is int)
                            return (int)(this.EnumKey);
                        else
                            return Convert.ToInt32(this.EnumKey);
                    }
                    catch
                    {
                        return 0;
                    }

                }
            }

            /// <summary>
            /// The EnumKey cast to int64
            /// </summary>
            public long LongVal
            {
                get
                {
                    // Unlike the other two, there is no catch, so a ulong above long.MaxValue
                    // throws OverflowException to the caller.
                    if (this.EnumKey is long)
                        return (long)(this.EnumKey);
                    else
                        return Convert.ToInt64(this.EnumKey);

                }
            }
        }

        public static string EnumToString(Type enumType, object value)
        {
            // The value must match a named constant: Enum.GetName returns null otherwise and
            // GetField(null) throws ArgumentNullException.
            DescriptionAttribute oDesc = (DescriptionAttribute)Attribute.GetCustomAttribute(enumType.GetField(Enum.GetName(enumType, value)), typeof(DescriptionAttribute));
            if (oDesc != null)
            {
                return oDesc.Description;
            }
            else
            {
                return value.ToString();
            }
        }

        public static string GetEnumDescription(Enum enVal)
        {
            try
            {
                // The wording comes from the type converter registered for the enum type; any
                // exception falls back to the name from ToString.
                return (string)TypeDescriptor.GetConverter(enVal.GetType()).ConvertTo(enVal, typeof(string));
            }
            catch
            {
                return enVal.ToString();
            }
        }

        public static string GetEnumDescriptionWithResource(Enum enVal, ref ResourceManager rManager)
        {
            try
            {
                string sKey = (string)TypeDescriptor.GetConverter(enVal.GetType()).ConvertTo(enVal, typeof(string));
                // The converter's text is used as the resource key; a missing key gives null from
                // GetString rather than the fallback, which is reached only on an exception.
                return rManager.GetString(sKey);
            }
            catch
            {
                return enVal.ToString();
            }
        }

        /// <summary>
        /// Create a list of enumeration values with names and description attributes
        /// </summary>
        public static IList<EnumerationDetails> GetDetailsFromEnum(Type albedexEnum)
        {
            List<EnumerationDetails> enumDetails = new List<EnumerationDetails>();
            try
            {
                // For each name, it takes the first DescriptionAttribute, or the name itself when
                // there is none, and the raw constant. Order follows Enum.GetNames, which sorts by
                // underlying value.
                enumDetails = Enum.GetNames(albedexEnum)
                    .Select(e => new { e, att = (DescriptionAttribute)albedexEnum.GetField(e).GetCustomAttributes(typeof(DescriptionAttribute), false).FirstOrDefault() })
                    .Select(c => new { c, val = albedexEnum.GetField(c.e).GetRawConstantValue() })
                    .Select(d => new EnumerationDetails()
                    {
                        EnumName = d.c.e,
                        EnumDescription = d.c.att != null ? d.c.att.Description : d.c.e,
                        EnumKey = d.val
                    })
                    .ToList();
            }
            catch (Exception)
            {
            }
            // The list is assigned only after ToList succeeds, so any failure, such as a non-enum
            // type, returns an empty list.
            return enumDetails;
        }

        /// <summary>
        /// The length is nMaxNumber when positive, else the highest value plus one. Values 0, 1 and
        /// 5 give length 6 with slots 1 and 5 filled. Array.Resize keeps earlier contents, so slots
        /// 0 and 2 to 4 keep whatever they held.
        /// </summary>
        public static void GetEnumsStringArray(ref string[] sArray, Type albedexEnum, int nMaxNumber)
        {
            IList<EnumHelpers.EnumerationDetails> oEnumDetails = EnumHelpers.GetDetailsFromEnum(albedexEnum);
            int nNumberElems = 0;
            if (nMaxNumber > 0)
                nNumberElems = nMaxNumber;
            else
            {
                foreach (EnumHelpers.EnumerationDetails oEnumD in oEnumDetails)
                {
                    // Using >= lets an enum whose only value is 0 still produce length 1.
                    if (oEnumD.IntVal >= nNumberElems)
                        nNumberElems = oEnumD.IntVal + 1;
                }
            }
            // Stays 0 for an empty enum or one with only negative values, leaving the array
            // untouched.
            if(nNumberElems > 0)
            {
                Array.Resize(ref sArray, nNumberElems);
                foreach (EnumHelpers.EnumerationDetails oEnumD in oEnumDetails)
                {
                    int eIndx = oEnumD.IntVal;
                    // Slot 0 and negative values are never written, and values at or past the
                    // length are dropped when nMaxNumber is smaller.
                    if (eIndx > 0 && eIndx < nNumberElems)
                    {
                        string sName = oEnumD.EnumDescription;
                        sArray[eIndx] = sName;
                    }
                }
            }
        }

        public static void GetEnumsStringArrayWithManager(ref string[] sArray, Type albedexEnum, int nMaxNumber, ref ResourceManager rManager)
        {
            IList<EnumHelpers.EnumerationDetails> oEnumDetails = EnumHelpers.GetDetailsFromEnum(albedexEnum);
            int nNumberElems = 0;
            if (nMaxNumber > 0)
                nNumberElems = nMaxNumber;
            else
            {
                foreach (EnumHelpers.EnumerationDetails oEnumD in oEnumDetails)
                {
                    if (oEnumD.IntVal >= nNumberElems)
                        nNumberElems = oEnumD.IntVal + 1;
                }
            }
            if (nNumberElems > 0)
            {
                Array.Resize(ref sArray, nNumberElems);
                foreach (EnumHelpers.EnumerationDetails oEnumD in oEnumDetails)
                {
                    int eIndx = oEnumD.IntVal;
                    if (eIndx > 0 && eIndx < nNumberElems)
                    {
                        // The description, not the name, is the resource key; a key the manager
                        // lacks writes null into that slot.
                        string sName = rManager.GetString(oEnumD.EnumDescription);
                        sArray[eIndx] = sName;
                    }
                }
            }
        }

        /// <summary>
        /// Enum.Parse also accepts numeric text such as "2", and throws ArgumentException when
        /// neither a description nor a name matches.
        /// </summary>
        public static object GetEnumFromString(Type enumtype, string stringvalue)
        {
            // GetFields also returns the enum's value__ instance field, but it has no
            // DescriptionAttribute, so only the constants can match.
            FieldInfo[] oFields = enumtype.GetFields();

            //Loop trough each enum field
            foreach (FieldInfo fiEnumName in oFields)
            {
                //Get the attribute of the field
                DescriptionAttribute oAtt = (DescriptionAttribute)Attribute.GetCustomAttribute(fiEnumName, typeof(DescriptionAttribute));
                if (oAtt != null)
                {
                    // Exact, case-sensitive match; the first field in reflection order wins if two
                    // share a description.
                    if (stringvalue == oAtt.Description)
                    {
                        return Enum.Parse(enumtype, fiEnumName.Name);
                    }
                }
            }

            //No matching description, parse by name
            return Enum.Parse(enumtype, stringvalue);
        }

        public static object GetEnumFromStringNoCase(Type enumtype, string stringvalue)
        {
            FieldInfo[] oFields = enumtype.GetFields();

            //Loop trough each enum field
            foreach (FieldInfo fiEnumName in oFields)
            {
                //Get the attribute of the field
                DescriptionAttribute oAtt = (DescriptionAttribute)Attribute.GetCustomAttribute(fiEnumName, typeof(DescriptionAttribute));
                if (oAtt != null)
                {
                    // Both sides are lowered with the current culture, and the name fallback below
                    // also ignores case.
                    if (stringvalue.ToLower() == oAtt.Description.ToLower())
                    {
                        return Enum.Parse(enumtype, fiEnumName.Name, true);
                    }
                }
            }

            //No matching description, parse by name
            return Enum.Parse(enumtype, stringvalue, true);
        }
    }
}
