/*
 * Contract for listing the dialogue ids a user has chosen to ignore, and for adding one.
 */
using System.Collections.Generic;

namespace IXTETOR.DAL.Interfaces
{
    public interface IDialogueOptionsDynamic
    {
        List<string> GetIgnoredDialogues(int userId);
        void IgnoreDialogue(int userId, string dialogueId);
    }
}
