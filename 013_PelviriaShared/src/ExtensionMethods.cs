using System;

namespace Pelviria.Shared
{
    /// <summary>
    /// Static class containing common extension methods
    /// </summary>
    public static class ExtensionMethods
    {
        /// <summary>
        /// Method to get the first thing on a given date, i.e. midnight
        /// </summary>
        public static DateTime FirstThingOnThatDay(this DateTime date)
        {
            // Keeps the Kind of the input and drops the time, so 14:30 on a day becomes 00:00 that
            // day.
            return date.Date;
        }

        /// <summary>
        /// Method to get the last thing on a given date, i.e. 11.59pm
        /// </summary>
        public static DateTime LastThingOnThatDay(this DateTime date)
        {
            // Midnight of the next day minus one second gives 23:59:59, so ticks within that final
            // second fall after this value.
            return date.Date.AddDays(1).AddSeconds(-1);
        }

        /// <summary>
        /// Method to make a string safe for OAUTH processing.
        ///
        /// rfc3986 encoding is rather strict, only unreserved chars are not encoded. All of the below are not encoded:
        /// A to Z and a to z
        /// Numerals 0 to 9
        /// Hyphen  &#8211;  -
        /// Period  &#8211;  .
        /// Underscore  &#8211;  _
        /// Tilde  &#8211;  ~
        /// </summary>
        /// <param name="value">The value to process</param>
        /// <returns>The OAUTH safe string</returns>
        public static string PercentEncode(this string value)
        {
            // Throws on a null value; an empty string gives an empty string.
            return Uri.EscapeDataString(value);
        }

        /// <summary>
        /// Method to attempt a to convert a string to a double.
        /// If the conversion fails, the value 0 will be returned.
        /// </summary>
        /// <param name="value">The value to process</param>
        /// <returns>The double, or 0 if the conversion fails.</returns>
        public static double ToDoubleSafe(this string value)
        {
            double returnValue;
            // Parses with the current culture, so "1.5" may fail or read differently under a
            // comma-decimal culture.
            if (!double.TryParse(value, out returnValue))
            {
                // Null, empty and unparsable input all give 0, which cannot be told apart from a
                // real zero.
                return 0;
            }
            return returnValue;
        }
    }
}
