/*
 * Turns an enum type into a list of records, each holding a name, display text and integer key,
 * for binding. Each member name is looked up as a field to read its DescriptionAttribute and raw
 * constant. The description falls back to the name when the attribute is absent, so a member North
 * without it yields ("North", "North", its value).
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using System.Runtime.Serialization;

namespace ZenreRix
{
    public class MyEnumParser
    {
        #region HELPER METHODS
        public static IList<MyEnumDetails> GetDetailsFromEnum(System.Type albedexEnum)
        {
            IList<MyEnumDetails> listParms = new List<MyEnumDetails>();

            // Items come in the order Enum.GetNames returns. GetField(e) always finds a field,
            // since each name comes from the same enum type.
            return (from e in Enum.GetNames(albedexEnum)
                    let att = (DescriptionAttribute)(albedexEnum.GetField(e).GetCustomAttributes(typeof(DescriptionAttribute), false).FirstOrDefault())
                    select new
                    {
                        // EnumKey converts the raw constant to int, whatever the enum's
                        // underlying type; a value outside the int range throws OverflowException.
                        e,
                        att
                    }).Select(c => new
                    {
                        n = c,
                        val = albedexEnum.GetField(c.e).GetRawConstantValue()
                    })
                    .Select(c => new MyEnumDetails
                            {
                                EnumName = c.n.e,
                                EnumDescription = c.n.att != null ? c.n.att.Description : c.n.e,
                                EnumKey = Convert.ToInt32(c.val)
                            }).ToList();
        }
        #endregion
    }

    public class MyEnumDetails : ISerializable
    {
        void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.SetType(typeof(MyEnumDetails));
        }

        public String EnumName { get; set; }
        public String EnumDescription { get; set; }
        /// <summary>
        /// EnumComboEditor binds EnumDescription and EnumKey by name.
        /// </summary>
        public Int32 EnumKey { get; set; }
    }
}
