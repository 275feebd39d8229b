/*
 * Describes a signed-in user's id, name, stored settings, permission checks and per-user dialogue
 * suppression.
 */
namespace Pelviria.User
{
    public interface IPelviriaUser
    {

        int UserId { get; set; }
        string UserName { get; set; }

        IUserSettings UserSettings { get; set; }

        bool HasPermission(string mnemonic);
        bool IsDialogueIgnored(string dialogueId);
        void DontShowDialogueAgain(string dialogueId);
    }
}
