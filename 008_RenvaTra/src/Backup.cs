/*
 * Entity holding only a backup's integer key, BackupId.
 */
namespace RenvaTra
{
    public partial class Backup
    {
        public int BackupId { get; set; }
    }
}
