/*
 * Holds a schema version string and an application version string.
 */
namespace RenvaTra
{
    using System;
    
    public class Version
    {
        public string SchemaVersion { get; set; }
        public string AppVersion { get; set; }
    }
}
