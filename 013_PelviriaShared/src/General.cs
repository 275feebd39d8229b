using System;

namespace Pelviria.Shared
{
    /// <summary>
    /// Static class that contains general use constants that are compliant across the Pelviria applications
    /// </summary>
    [CLSCompliant(false)]
    public static class General
    {
        /// <summary>
        /// Enum to determine if the user is selecting the previous or next item in a virtual list
        /// </summary>
        public enum Direction
        {
            /// <summary>
            /// Unknown is the default 0 value, so an unset direction never reads as Up or Down.
            /// </summary>
            Unknown = 0, // Internal use only
            Up = 1, // Get previous item
            Down = 2 // Get next item
        }
    }
}
