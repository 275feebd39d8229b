/*
 * One named string setting value stored for the user given by UserId.
 */
namespace RenvaTra
{
    public partial class UserSetting
    {
        public int Id { get; set; }
        public int UserId { get; set; }
        public string PropertyName { get; set; }
        public string Value { get; set; }
    }
}
