/*
 * Edits the year part of a date held by a DateTimeFieldPack. The field's MinValue and MaxValue
 * follow the years of the owning pack's DateTime bounds: assigning OwnerFieldPack moves the event
 * subscriptions to the new pack and recomputes them, and each value, MinValue or MaxValue change
 * on the pack recomputes them again. On commit, a short typed year is widened to four digits with
 * the culture calendar's two-digit-year rule before the pack computes its new value from it.
 * Display text is cut to the number of digits given by the custom format.
 */
using System;
using System.Windows.Forms;
using System.Globalization;

namespace RenbeTra.SmartFieldPackEditor.DateTimePack
{
  public class YearField : DateTimeField
  {
    public YearField(string customFormat)
      :
      base(FieldName, customFormat, 4) 
    { 
    }

    public static readonly string FieldName = "Year"; 

    /// <summary>
    /// With no owner the bounds stay as they are; otherwise only the Year of the pack's MinValue
    /// and MaxValue is taken, and both are cast, so they must hold DateTime values.
    /// </summary>
    private void UpdateMinAndMaxValues()
    {
      if (OwnerFieldPack != null)
      {
        MinValue = ((DateTime)((DateTimeFieldPack)OwnerFieldPack).MinValue).Year;
        MaxValue = ((DateTime)((DateTimeFieldPack)OwnerFieldPack).MaxValue).Year;
      }
    }

    public override FieldPack OwnerFieldPack
    {
      get
      {
        return base.OwnerFieldPack;
      }
      set
      {
        // Handlers are detached from the old pack before it is replaced, so its later changes no
        // longer recompute this field's bounds.
        if (base.OwnerFieldPack != null)
        {
          OwnerFieldPack.ValueChanged -= new EventHandler(OwnerFieldPack_ValueChanged);
          OwnerFieldPack.MinValueChanged -= new EventHandler(OwnerFieldPack_MinValueChanged);
          OwnerFieldPack.MaxValueChanged -= new EventHandler(OwnerFieldPack_MaxValueChanged);
        }
        base.OwnerFieldPack = value;
        UpdateMinAndMaxValues();
        if (base.OwnerFieldPack != null)
        {
          OwnerFieldPack.ValueChanged += new EventHandler(OwnerFieldPack_ValueChanged);
          OwnerFieldPack.MinValueChanged += new EventHandler(OwnerFieldPack_MinValueChanged);
          OwnerFieldPack.MaxValueChanged += new EventHandler(OwnerFieldPack_MaxValueChanged);
        }
      }
    }

    void OwnerFieldPack_MaxValueChanged(object sender, EventArgs e)
    {
      UpdateMinAndMaxValues();
    }

    void OwnerFieldPack_MinValueChanged(object sender, EventArgs e)
    {
      UpdateMinAndMaxValues();
    }

    void OwnerFieldPack_ValueChanged(object sender, EventArgs e)
    {
      UpdateMinAndMaxValues();
    }

    protected override void CommitChanges()
    {
      Calendar calendar = OwnerFieldPack.CultureInfo.Calendar;
      int year = ValueCurrentlyInEdition;
      // Only a typed year below 100, or below MinValue when that is smaller, is widened. With
      // TwoDigitYearMax 2049: 75 exceeds 49, giving (20 - 1) * 100 + 75 = 1975; 30 does not,
      // giving 20 * 100 + 30 = 2030.
      if (year < Math.Min(100, MinValue))
      {
        year = (calendar.TwoDigitYearMax / 100 - (year > calendar.TwoDigitYearMax % 100 ? 1 : 0)) * 100 + year;
      }
      OwnerFieldPack.ComputeAndSetValueFromField(this, year);
      EditionInProgress = false;
    }

    public override string GetText(object value)
    {
      // Shorter formats keep only the trailing digits, zero-padded: 2024 gives "4" for y, "24" for
      // yy and "024" for yyy; any other format yields an empty string.
      if (CustomFormat == "y")
      {
        return string.Format("{0}", (int)value % 10);
      }
      else
        if (CustomFormat == "yy")
        {
          return string.Format("{0:00}", (int)value % 100);
        }
        else
          if (CustomFormat == "yyy")
          {
            return string.Format("{0:000}", (int)value % 1000);
          }
          else
            if (CustomFormat == "yyyy")
            {
              return string.Format("{0:0000}", value);
            }
            else
            {
              return "";
            }
    }

    public override string Text
    {
      get
      {
        // While an edit is in progress the base text is returned instead of formatting the
        // committed Value.
        if (EditionInProgress)
        {
          return base.Text;
        }
        else
        {
          return GetText(Value);
        }
      }
    }
  }
}
