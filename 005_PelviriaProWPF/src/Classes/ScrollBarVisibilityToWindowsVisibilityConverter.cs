/*
 * Two-way WPF binding converter that maps Hidden and Visible between ScrollBarVisibility and
 * Visibility. Any other value, such as ScrollBarVisibility.Auto or Disabled, Visibility.Collapsed,
 * or a value of another type, is returned unchanged.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace Pelviria.Pro.WPF.Classes
{
    public class ScrollBarVisibilityToWindowsVisibilityConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value is ScrollBarVisibility)
            {
                switch ((ScrollBarVisibility)value)
                {
                    case ScrollBarVisibility.Hidden:
                        return Visibility.Hidden;
                    case ScrollBarVisibility.Visible:
                        return Visibility.Visible;
                }
            }

            // An unmapped value passes through as is; for example, Auto comes back as
            // ScrollBarVisibility.Auto, not as a Visibility.
            return value;
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value is Visibility)
            {
                switch ((Visibility)value)
                {
                    case Visibility.Visible:
                        return ScrollBarVisibility.Visible;

                    case Visibility.Hidden:
                        return ScrollBarVisibility.Hidden;
                }
            }

            return value;
        }
    }
}
