using System;
using System.Linq;
using System.Globalization;

namespace ZenreRix
{
    /// <summary>
    /// Works out the daylight saving changeover dates for a Windows time zone in a chosen year.
    /// </summary>
    public class TimezoneRules
    {
        // Function to find daylight saving start and end dates for a given timezone
        public static DaylightTime GetDaylightChanges(string timeZoneName, int year)
        {
            // The id must match a time zone installed on the machine; an unknown id throws instead
            // of returning null.
            TimeZoneInfo timeZone = TimeZoneInfo.FindSystemTimeZoneById(timeZoneName);
            // The rules are those that cover the requested year and move the clock. A year can
            // hold the end of one daylight season and the start of the next (south of the
            // equator, or where each season is a rule of its own): the start comes from the first
            // rule whose start, applied to that year, falls within the rule's own dates, and the
            // end from the first whose end does. A Windows zone's one multi-year rule is both.
            TimeZoneInfo.AdjustmentRule[] adjustmentRules = timeZone.GetAdjustmentRules()
                .Where(rule => rule.DateStart.Year <= year && rule.DateEnd.Year >= year && rule.DaylightDelta != TimeSpan.Zero).ToArray();
            TimeZoneInfo.AdjustmentRule adjustmentRule = adjustmentRules.FirstOrDefault(rule => IsWithin(rule, rule.DaylightTransitionStart, year)) ?? adjustmentRules.FirstOrDefault();

            if (adjustmentRule != null)
            {
                TimeZoneInfo.AdjustmentRule endRule = adjustmentRules.FirstOrDefault(rule => IsWithin(rule, rule.DaylightTransitionEnd, year)) ?? adjustmentRule;
                DateTime start = GetTransitionDate(adjustmentRule.DaylightTransitionStart, year);
                DateTime end = GetTransitionDate(endRule.DaylightTransitionEnd, year);

                return new DaylightTime(start, end, adjustmentRule.DaylightDelta);
            }

            // Null means no rule moves the clock in that year, which callers treat as no daylight saving.
            return null; // No daylight saving time
        }

        /// <summary>
        /// Turns a "week N of month, on weekday D" rule into a date. Week 5 means the last such
        /// weekday. Example, second Sunday of March 2024: the 1st is a Friday (5), Sunday is 0, so
        /// (2-1)*7 + (7-5+0) + 1 = 10, giving 10 March.
        /// </summary>
        private static DateTime GetNonFixedTransitionDate(TimeZoneInfo.TransitionTime transition, int year)
        {
            Calendar cal = CultureInfo.CurrentCulture.Calendar;
            int week = transition.Week;
            int dayOfWeek = (int)transition.DayOfWeek;
            int month = transition.Month;

            int targetDay = -1;
            int firstDayOfWeek;
            int firstTargetDayOfWeek;

            // Find the first day of the month
            firstDayOfWeek = (int)cal.GetDayOfWeek(new DateTime(year, month, 1));
            
            firstTargetDayOfWeek = dayOfWeek;

            // Calculate the first target day
            if (firstDayOfWeek <= firstTargetDayOfWeek)
            {
                targetDay = (week - 1) * 7 + (firstTargetDayOfWeek - firstDayOfWeek) + 1;
            }
            else
            {
                targetDay = (week - 1) * 7 + (7 - firstDayOfWeek + firstTargetDayOfWeek) + 1;
            }

            // Adjust for weeks beyond the month boundary
            if (targetDay > cal.GetDaysInMonth(year, month))
            {
                // Only week 5 can pass the end of the month, and stepping back one week lands on
                // the last such weekday. Example, last Sunday of October 2024: the 1st is a
                // Tuesday (2), 4*7 + (7-2+0) + 1 = 34, above 31, so 27 October.
                targetDay -= 7;
            }

            return new DateTime(year, month, targetDay, transition.TimeOfDay.Hour, transition.TimeOfDay.Minute, transition.TimeOfDay.Second);
        }

        // Whether a transition, applied to the year, falls within the rule's own dates (by date)
        private static bool IsWithin(TimeZoneInfo.AdjustmentRule rule, TimeZoneInfo.TransitionTime transition, int year)
        {
            DateTime date = GetTransitionDate(transition, year).Date;
            return date >= rule.DateStart.Date && date <= rule.DateEnd.Date;
        }

        // Helper function to calculate the transition date
        private static DateTime GetTransitionDate(TimeZoneInfo.TransitionTime transition, int year)
        {
            if (!transition.IsFixedDateRule)
            {
                return GetNonFixedTransitionDate(transition, year);
            }
            // Fixed rules give the month and day directly; a day that does not exist in that month
            // and year throws.
            return new DateTime(year, transition.Month, transition.Day, transition.TimeOfDay.Hour, transition.TimeOfDay.Minute, transition.TimeOfDay.Second);
        }
    }
}
