/*
 * Converts a WPF TextAlignment into the matching HorizontalAlignment for bindings, with Justify
 * mapped to Stretch. It works one way only.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace Pelviria.Pro.WPF.Classes.DataGrid
{
    public class TextAlignmentConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // The unboxing cast needs a TextAlignment value; a number outside the four named
            // values returns null.
            switch ((TextAlignment)value)
            {
                case TextAlignment.Left:
                    return HorizontalAlignment.Left;
                case TextAlignment.Right:
                    return HorizontalAlignment.Right;
                case TextAlignment.Center:
                    return HorizontalAlignment.Center;
                case TextAlignment.Justify:
                    return HorizontalAlignment.Stretch;
                default:
                    return null;
            }
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            // Converting back is not supported, so bindings using this must be one-way.
            throw new NotSupportedException();
        }
    }
}
