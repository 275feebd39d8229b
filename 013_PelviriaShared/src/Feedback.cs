using System;

namespace Pelviria.Shared
{
    /// <summary>
    /// Class containing references to feedback data
    /// </summary>
    public class Feedback
    {
        /// <summary>
        /// The date/time the feedback was provided
        /// </summary>
        public DateTime Date { get; set; }

        /// <summary>
        /// The source of the feedback.
        /// </summary>
        public int Source { get; set; }

        /// <summary>
        /// The feedback message
        /// </summary>
        public string Message { get; set; }

        /// <summary>
        /// The email address associated with the feedback
        /// </summary>
        public string Email { get; set; }

        /// <summary>
        /// The 1-5 rating
        /// </summary>
        public int Rating { get; set; }

        /// <summary>
        /// The UID of the feedback
        /// </summary>
        public string Pk { get; set; }

        /// <summary>
        /// Enum with the source of feedback
        /// </summary>
        public enum Sources
        {
            /// <summary>
            /// These numbers are the stored values of Source, which is an int rather than this
            /// enum, so existing values must not be renumbered.
            /// </summary>
            Unknown = 0,
            CloudTrial = 1,
            OnPremTrial = 2,
            Uninstall = 3,
            FullUser = 4
        }
    }
}
