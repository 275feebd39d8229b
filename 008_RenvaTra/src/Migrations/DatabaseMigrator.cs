namespace RenvaTra.Migrations
{
    /// <summary>Tells how the database came to this server.</summary>
    public class DatabaseMigrator
    {
        /// <summary>
        /// A database brought over from V3 carries a V3 schema version and has no server name yet; once the
        /// post-upgrade start has named the server it no longer counts as upgraded.
        /// </summary>
        public bool IsUpgradedFromV3
        {
            get
            {
                string schemaVersion = Configuration.SchemaVersion;
                return schemaVersion != null && schemaVersion.StartsWith("3.") && string.IsNullOrEmpty(Configuration.ServerName);
            }
        }
    }
}
