namespace Pelviria.Installation
{
    /// <summary>
    /// One installed product as stored under Registrations.RootKey.
    /// </summary>
    public class RegistrationData
    {
        public string Path { get; set; }
        public string Version { get; set; }
        public string ProductType { get; set; }

        /// <summary>
        /// The texts stored as ProductType; the uninstaller also compares with "Pelviria Server".
        /// </summary>
        public static class ProductTypes
        {
            public const string RenvaTra = "Pelviria Server";
            public const string PelviriaProClient = "Pelviria Pro Client";
            public const string V3Database = "Pelviria V3 Database";
        }
    }
}
