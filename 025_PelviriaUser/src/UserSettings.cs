using System;
using System.ComponentModel;
using IXTETOR.DAL.Interfaces;

// ReSharper disable UnusedAutoPropertyAccessor.Global  -- it's a settings class which will likely have more properties in time.

namespace Pelviria.User
{
    /// <summary>
    /// These are non-transient settings that are stored in sys.config, per user.
    /// </summary>
    public class UserSettings : UserSettingsBase, IUserSettings
    {
        public UserSettings(IConfigDynamic configDynamic) : base(configDynamic) { }

        #region Properties

        /// <summary>
        /// Used by LoadSettings when no stored value exists for this property.
        /// </summary>
        [DefaultValue(false)]
        public bool FeedbackGiven { get; set; }

        public bool RatingGiven { get; set; }

        public DateTime DateRatingLastSought { get; set; }

        public int NumberOfTimesFeedbackSought { get; set; }

        public int ProductViewWidth { get; set; }

        public int ProductViewHeight { get; set; }

        public int ProductViewLeft { get; set; }

        public int ProductViewTop { get; set; }

        public int ReportViewerViewWidth { get; set; }

        public int ReportViewerViewHeight { get; set; }

        public int ReportViewerViewLeft { get; set; }

        public int ReportViewerViewTop { get; set; }

        public bool ReportViewerRibbonCollapsed { get; set; }

        /// <summary>
        /// An empty value is filled from the system-wide configuration after loading.
        /// </summary>
        public string DmsRootPath { get; set; }
        #endregion Properties


        /// <summary>
        /// Runs at the end of every LoadSettings, after all properties have been read.
        /// </summary>
        protected override void FixUpLegacyValues()
        {
            // Patch for legacy properties where the value is blank, or set to a previous default value.
            if (string.IsNullOrEmpty(DmsRootPath))
            {
                DmsRootPath = ConfigDynamic.GetConfigValue("DOCUMENT_MANAGEMENT_ROOT_PATH");
                // A lone backslash from the system configuration is treated as no path.
                if (DmsRootPath == "\\")
                {
                    DmsRootPath = string.Empty;
                }
            }
        }
    }
}
