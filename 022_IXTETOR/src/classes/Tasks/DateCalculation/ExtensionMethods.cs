using System;

namespace IXTETOR.classes.Tasks.DateCalculation
{
    public static class ExtensionMethods
    {
        public static int WeekOfMonthNumber(this DateTime value)
        {
            // Days 1 to 7 give 1, 8 to 14 give 2, and so on; day 29 gives 5.
            return (int)Math.Ceiling(value.Day / 7.0);
        }

        public static bool IsLastDayOfMonth(this DateTime value)
        {
            return value.Day == DateTime.DaysInMonth(value.Year, value.Month);
        }

        public static bool IsLastWeekOfMonth(this DateTime value)
        {
            // Months of 29 days or more end in week 5 and February of 28 days ends in week 4, so,
            // for example, 29 to 31 March count as the last week but 28 March does not.
            return value.WeekNumber() == (DateTime.DaysInMonth(value.Year, value.Month) > 28 ? 5 : 4);
        }

        public static int WeekNumber(this DateTime value)
        {
            return (int)Math.Ceiling(value.Day / 7.0);
        }
    }
}
