using System.Security.AccessControl;
using System.Security.Principal;
using Microsoft.Win32;

namespace Pelviria.Installation
{
    /// <summary>
    /// Settings kept per computer for one server, under HKEY_LOCAL_MACHINE\RootKey\{server guid}.
    /// bit64 picks the 64-bit or the 32-bit registry view.
    /// </summary>
    public class ComputerSettings
    {
        public const string RootKey = @"Software\Pelviria\V4.x";
        private readonly string ServerGuid;
        private readonly RegistryView View;

        public ComputerSettings(string serverGuid = null, bool bit64 = false)
        {
            ServerGuid = serverGuid;
            View = bit64 ? RegistryView.Registry64 : RegistryView.Registry32;
        }

        private RegistryKey BaseKey => RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, View);

        /// <summary>
        /// Null when the setting was never stored on this computer.
        /// </summary>
        public string Get(string mnemonic)
        {
            using (var key = BaseKey.OpenSubKey(RootKey + @"\" + ServerGuid))
                return key?.GetValue(mnemonic)?.ToString();
        }

        public void Set(string mnemonic, string value)
        {
            using (var key = BaseKey.CreateSubKey(RootKey + @"\" + ServerGuid))
                key.SetValue(mnemonic, value ?? string.Empty);
        }

        /// <summary>
        /// Creates RootKey and gives the Users group full control of it and everything below, so the
        /// client can store settings without administrator rights.
        /// </summary>
        public void CreateRootRegKeyWithPermissions()
        {
            using (var key = BaseKey.CreateSubKey(RootKey, RegistryKeyPermissionCheck.ReadWriteSubTree))
            {
                var security = key.GetAccessControl();
                security.AddAccessRule(new RegistryAccessRule(new SecurityIdentifier(WellKnownSidType.BuiltinUsersSid, null),
                    RegistryRights.FullControl, InheritanceFlags.ContainerInherit | InheritanceFlags.ObjectInherit,
                    PropagationFlags.None, AccessControlType.Allow));
                key.SetAccessControl(security);
            }
        }

        /// <summary>
        /// Copies the settings stored under the company name (before servers had a guid) to this
        /// server's key. Settings already stored under the guid are kept.
        /// </summary>
        public void CopyLegacySettings(string companyName)
        {
            using (var legacy = BaseKey.OpenSubKey(RootKey + @"\" + companyName))
            {
                if (legacy == null) return;
                foreach (var name in legacy.GetValueNames())
                {
                    if (Get(name) == null) Set(name, legacy.GetValue(name)?.ToString());
                }
            }
        }
    }
}
