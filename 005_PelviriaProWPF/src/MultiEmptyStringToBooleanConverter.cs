/*
 * Yields true for a multi-binding only when its first two values are both non-empty strings.
 */
using System;
using System.Globalization;
using System.Windows.Data;

namespace Pelviria.Pro.WPF
{
    public class MultiEmptyStringToBooleanConverter : IMultiValueConverter
    {
        public object Convert(object[] values, Type targetType, object parameter, CultureInfo culture)
        {
            // Non-string values count as empty through the as cast, and values past the second are
            // ignored.
            return !String.IsNullOrEmpty(values[0] as string) && !String.IsNullOrEmpty(values[1] as string) ? true : false;
        }

        public object[] ConvertBack(object value, Type[] targetTypes, object parameter, CultureInfo culture)
        {
            throw new NotImplementedException();
        }
    }
}
