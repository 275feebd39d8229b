/*
 * String extension reporting whether text parses as an int, returning false on null, non-numeric
 * or out-of-range input such as "3000000000".
 */
namespace Pelviria.Pro.WPF
{
    public static class StringExtensions
    {
        public static bool IsInteger(this string InputString)
        {
            try
            {
                int.Parse(InputString);
                return true;
            }
            catch
            {
                return false;
            }
        }
    }
}
