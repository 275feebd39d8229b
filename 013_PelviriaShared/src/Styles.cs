namespace Pelviria.Shared
{
    /// <summary>
    /// Static class containing styles controls
    /// </summary>
    public static class Styles
    {
        /// <summary>
        /// Standard height for status bars
        /// </summary>
        public static readonly int StatusBarHeight = 23;
        /// <summary>
        /// Standard height for main buttons
        /// </summary>
        public static readonly int MainButtonsImageHeight = 24;
        /// <summary>
        /// Standard text start position
        /// </summary>
        public static readonly int MainButtonsTextLocationLeft = 45;
        /// <summary>
        /// Standard list box item height for use within visual basic
        /// </summary>
        public static readonly int ListViewItemHeight = 22;
    }
}
