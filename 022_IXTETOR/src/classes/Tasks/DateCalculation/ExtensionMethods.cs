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
            // The last seven days of the month, so every weekday falls once in it: for example
            // 25 to 31 March, or 23 to 29 February in a leap year.
            return value.Day > DateTime.DaysInMonth(value.Year, value.Month) - 7;
        }

        public static int WeekNumber(this DateTime value)
        {
            return (int)Math.Ceiling(value.Day / 7.0);
        }
    }
}
