/*
 * Records one dialogue id that a given user is not to be prompted with.
 */
namespace RenvaTra
{
    public class UsersDialoguesDoNotPrompt
    {
        public int UserId { get; set; }
        public string DialogueId { get; set; }
    
        public virtual User User { get; set; }
    }
}
