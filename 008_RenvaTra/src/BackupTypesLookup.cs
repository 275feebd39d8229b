/*
 * Lookup entity pairing each backup type id with its name.
 */
namespace RenvaTra
{
    public partial class BackupTypesLookup
    {
        public int BackupTypeId { get; set; }
        public string BackupType { get; set; }
    }
}
