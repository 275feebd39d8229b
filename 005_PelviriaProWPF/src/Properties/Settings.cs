/*
 * Exposes two read-only application-scoped int settings through one synchronized Default instance;
 * without configured values the start reads 5432 and the end 5532, each cast from the settings
 * indexer.
 */
using System.Configuration;

namespace Pelviria.Pro.WPF.Properties
{
    /// <summary>
    /// This library's user settings.
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        public static Settings Default { get; } = (Settings)Synchronized(new Settings());

        [ApplicationScopedSetting]
        [DefaultSettingValue("5432")]
        public int ClientDiscoveryStartIPPort => (int)this[nameof(ClientDiscoveryStartIPPort)];

        [ApplicationScopedSetting]
        [DefaultSettingValue("5532")]
        public int ClientDiscoveryEndIPPort => (int)this[nameof(ClientDiscoveryEndIPPort)];
    }
}
