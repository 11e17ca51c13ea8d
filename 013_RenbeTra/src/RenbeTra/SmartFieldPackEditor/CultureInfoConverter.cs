/*
 * Offers as standard values only the specific cultures from the base
 * System.ComponentModel.CultureInfoConverter list, dropping every neutral culture (a language with
 * no region), so a property editor using this converter lists only region-bearing cultures.
 */
using System.Collections.Generic;

namespace RenbeTra.SmartFieldPackEditor
{
  public class CultureInfoConverter : System.ComponentModel.CultureInfoConverter
  {
    public CultureInfoConverter()
      : base()
    {
    }

    public override System.ComponentModel.TypeConverter.StandardValuesCollection GetStandardValues(System.ComponentModel.ITypeDescriptorContext context)
    {
      System.ComponentModel.TypeConverter.StandardValuesCollection collection = base.GetStandardValues(context);
      List<System.Globalization.CultureInfo> cultureInfoList = new List<System.Globalization.CultureInfo>();
      foreach (System.Globalization.CultureInfo culture in collection)
      {
        if (!culture.IsNeutralCulture)
          cultureInfoList.Add(culture);
      }
      return new System.ComponentModel.TypeConverter.StandardValuesCollection(cultureInfoList);
    }
  }
}
