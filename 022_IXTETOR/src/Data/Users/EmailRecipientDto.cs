/*
 * Carries a user id with a username and email address.
 */
namespace IXTETOR.Data.Users
{
    public class EmailRecipientDto
    {
        public int UserId { get; set; }
        public string Username { get; set; }
        public string Email { get; set; }
    }
}
