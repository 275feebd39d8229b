/*
 * Converts between an IPAddress and its text for WPF bindings, with empty text standing for no
 * address.
 */
using System;
using System.Globalization;
using System.Net;
using System.Windows;
using System.Windows.Data;

namespace Pelviria.Pro.WPF
{
    [ValueConversion(typeof(IPAddress), typeof(IPAddress))]
    public class IPAddressToStringConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value is null)
            {
                // A null address shows as an empty box.
                return string.Empty;
            }
            return value.ToString();
        }
        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            try
            {
                // Empty text maps back to null; unparsable text shows a message, and the text is
                // returned unchanged.
                return value.ToString() == string.Empty ? null : IPAddress.Parse(value.ToString());
            }
            catch (Exception)
            {
                MessageBox.Show("Invalid IP Address");
                return value;
            }
        }
    }
}
