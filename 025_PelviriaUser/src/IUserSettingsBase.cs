namespace Pelviria.User
{
    /// <summary>
    /// LoadSettings must be called before SaveSettings; saving first throws.
    /// </summary>
    public interface IUserSettingsBase
    {
        /// <summary>
        /// flushes outstanding non-persisted settings to the database for the given user.
        /// </summary>
        void SaveSettings();

        /// <summary>
        /// Initialises the user settings for the given user.
        /// </summary>
        /// <param name="userId"></param>
        void LoadSettings(int userId);
    }
}
