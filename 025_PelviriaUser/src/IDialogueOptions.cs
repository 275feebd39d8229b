namespace Pelviria.User
{
    /// <summary>
    /// An interface for a service which controls the presentation of informational
    /// popup dialog boxes such as "hints" & information messages.
    /// </summary>
    public interface IDialogueOptions
    {
        /// <summary>
        /// Determines whether a dialogue box is specified to be ignored and not displayed.
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="dialogueId">The name of the dialogue box to check, ignoring case.</param>
        /// <returns>true if the dialogue is flagged as ignored and should not be displayed; false otherwise.</returns>
        bool IsDialogueIgnored(int userId, string dialogueId);

        /// <summary>
        /// Flags a particular dialogue box to be ignored, such that future calls to IsDialogueIgnored() will return true.
        /// A call to this function is persisted, so that in future times this user logs in, this dialogue box should
        /// be ignored.
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="dialogueId">The name of the dialogue box to flag ignored, ignoring case.</param>
        void DontShowDialogueAgain(int userId, string dialogueId);
    }
}
