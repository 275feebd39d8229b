using System.Collections.Generic;
using System.Linq;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.User
{
    /// <summary>
    /// Holds the ignored dialogue names for one user; the list is loaded once and kept for the
    /// lifetime of this instance.
    /// </summary>
    public class DialogueOptions : IDialogueOptions
    {
        private readonly IDialogueOptionsDynamic _dialogueOptionsDynamic;
        private List<string> _ignoredDialoguesCache;

        public DialogueOptions(IDialogueOptionsDynamic dialogueOptionsDynamic)
        {
            _dialogueOptionsDynamic = dialogueOptionsDynamic;
        }

        /// <summary>
        /// Evaluates whether a dialogue box is to be ignored for the current user.
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="dialogueId">The name of the dialogue box to evaluate, ignoring case.</param>
        /// <returns>true if the dialogue should be ignored and hidden.</returns>
        public bool IsDialogueIgnored(int userId, string dialogueId)
        {
            // Only the first call loads from storage, so the userId given later is not used to
            // reload the list.
            if (_ignoredDialoguesCache == null)
            {
                LoadIgnoredDialogues(userId);
            }

            // Names are compared after lower-casing both sides, so "Hint" and "hint" match; a null
            // dialogueId throws here.
            return _ignoredDialoguesCache.Any(x => x.ToLower().Equals(dialogueId.ToLower()));

        }

        /// <summary>
        /// Adds a dialogue box to the list of dialogues to ignore & hide for the current user.
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="dialogueId">The name of the dialogue box to ignore, ignoring case.</param>
        public void DontShowDialogueAgain(int userId, string dialogueId)
        {
            // The check also fills the cache, which the Add below relies on not being null.
            if (IsDialogueIgnored(userId, dialogueId)) return;  // don't save multiple times!

            _dialogueOptionsDynamic.IgnoreDialogue(userId, dialogueId);
            
            // The name is cached as given, matched later without regard to case.
            _ignoredDialoguesCache.Add(dialogueId);
        }

        #region Private Helpers

        private void LoadIgnoredDialogues(int userId)
        {
            _ignoredDialoguesCache = new List<string>();
            _ignoredDialoguesCache.AddRange(_dialogueOptionsDynamic.GetIgnoredDialogues(userId));
        }
        #endregion Private Helpers
    }
}
