using System;
using System.Collections.Generic;
using System.Linq;

namespace LanlaRen
{
    public class ALBEDEXEnumParser
    {
        /// <summary>
        /// albedexEnum must be an enum type, or Enum.GetNames throws ArgumentException. Results
        /// follow GetNames order, which sorts by underlying value.
        /// </summary>
        public static IList<EnumDetails> GetDetailsFromEnum(Type albedexEnum)
        {
            var enumDetails = new List<EnumDetails>();

            // The description falls back to the name when no DescriptionAttribute is present.
            // The key is converted to int whatever the enum's underlying type.
            var items = Enum.GetNames(albedexEnum).Select(item => new
            {
                name = item,
                att = albedexEnum.GetField(item)
            .GetCustomAttributes(typeof(System.ComponentModel.DescriptionAttribute),
                                    false).FirstOrDefault()
                as System.ComponentModel.DescriptionAttribute
            }).Select(t => new
            {
                t.name,
                t.att,
                val = albedexEnum.GetField(
                        t.name).GetRawConstantValue()
            }).Select(x => new EnumDetails()
            {
                EnumName = x.name,
                EnumDescription = (x.att != null ? x.att.Description : x.name),
                EnumKey = Convert.ToInt32(x.val)
            });
            // ToList runs the lazy query, so reflection errors surface here.
            enumDetails = items.ToList();
            return enumDetails;
        }
    }

    public class EnumDetails
    {
        public string EnumName { get; set; }
        public string EnumDescription { get; set; }
        public int EnumKey { get; set; }
    }
}
