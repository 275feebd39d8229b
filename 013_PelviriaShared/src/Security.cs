using System.Collections.Generic;

namespace Pelviria.Shared
{
    /// <summary>
    /// Static class containing security components
    /// </summary>
    public static class Security
    {
        /// <summary>
        /// Set of strings that should be blocked in filters to prevent SQL Injection
        /// </summary>
        public static List<string> DisallowedCharacters = new List<string>
        {
            "+",
            ":",
            "'",
            "&#"
        };
    }
}
