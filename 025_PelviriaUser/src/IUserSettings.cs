using System;

namespace Pelviria.User
{
    /// <summary>
    /// A list of properties and methods to access User Settings which are persisted in the database.
    /// </summary>
    public interface IUserSettings : IUserSettingsBase
    {
        /// <summary>
        /// Every property here is persisted per user under its own name by LoadSettings and
        /// SaveSettings.
        /// </summary>
        bool FeedbackGiven { get; set; }
        bool RatingGiven { get; set; }
        DateTime DateRatingLastSought { get; set; }
        int NumberOfTimesFeedbackSought { get; set; }

        /// <summary>
        /// Window position and size values load as 0 when never saved.
        /// </summary>
        int ProductViewWidth { get; set; }

        int ProductViewHeight { get; set; }

        int ProductViewLeft { get; set; }

        int ProductViewTop { get; set; }

        int ReportViewerViewWidth { get; set; }

        int ReportViewerViewHeight { get; set; }

        int ReportViewerViewLeft { get; set; }

        int ReportViewerViewTop { get; set; }

        bool ReportViewerRibbonCollapsed { get; set; }

        /// <summary>
        /// Empty when neither a user value nor the system root path is set.
        /// </summary>
        string DmsRootPath { get; set; }
    }
}
