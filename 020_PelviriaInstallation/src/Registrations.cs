/*
 * Installations are found by their stored Path value, not by subkey name, so every lookup, update
 * and delete scans all subkeys of RootKey. Most methods use the view chosen at construction. The
 * AllBitness and AnyBitness methods read the 32-bit view first and then the 64-bit one. Adding
 * reuses the entry of an already registered path, and otherwise NextRegistryKeyNumber names the
 * new subkey.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Win32;

namespace Pelviria.Installation
{
    /// <summary>
    /// Installed products under HKEY_LOCAL_MACHINE, one numbered subkey of RootKey each, holding
    /// Path, Version, ProductType and, for servers, CompanyName, CompanyDescription and ServerId.
    /// bit64 picks the 64-bit or the 32-bit registry view.
    /// </summary>
    public class Registrations : IPelviriaRegistry
    {
        /// <summary>
        /// Written in the view chosen at construction, like the installation entries, and
        /// DeregisterUninstaller removes it from that view only.
        /// </summary>
        private const string UninstallKey = @"Software\Microsoft\Windows\CurrentVersion\Uninstall\Pelviria";
        private readonly RegistryView View;

        /// <summary>
        /// Read on every call, so changing it redirects all later lookups, adds and deletes to
        /// another key.
        /// </summary>
        public string RootKey { get; set; } = @"Software\Pelviria\V4.x\Installations";

        public Registrations(bool bit64 = false)
        {
            View = bit64 ? RegistryView.Registry64 : RegistryView.Registry32;
        }

        private RegistryKey BaseKey(RegistryView view) => RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view);

        /// <summary>
        /// Creates RootKey when it is missing, so writers never get a null root. The caller owns
        /// the returned key and must dispose it.
        /// </summary>
        public RegistryKey PelviriaRootRegistryKey()
        {
            return BaseKey(View).CreateSubKey(RootKey, RegistryKeyPermissionCheck.ReadWriteSubTree);
        }

        public List<RegistrationData> GetRegistrations()
        {
            return GetRegistrations(View);
        }

        /// <summary>
        /// Entries of the 32-bit view, then those of the 64-bit view whose path is not listed yet.
        /// </summary>
        public List<RegistrationData> GetRegistrationsAllBitness()
        {
            var registrations = GetRegistrations(RegistryView.Registry32);
            // Example: the 32-bit view holds C:\A and the 64-bit view holds C:\A and C:\B. The
            // result is C:\A with its 32-bit Version and ProductType, then C:\B.
            registrations.AddRange(GetRegistrations(RegistryView.Registry64).Where(r => registrations.All(x => x.Path != r.Path)));
            return registrations;
        }

        private List<RegistrationData> GetRegistrations(RegistryView view)
        {
            var registrations = new List<RegistrationData>();
            using (var root = BaseKey(view).OpenSubKey(RootKey))
            {
                // A view with no RootKey yet gives an empty list instead of an error.
                if (root == null) return registrations;
                foreach (var name in root.GetSubKeyNames())
                {
                    using (var key = root.OpenSubKey(name))
                    {
                        // Values are read with as string, so a missing or non-string value becomes
                        // null instead of throwing.
                        registrations.Add(new RegistrationData
                        {
                            Path = key.GetValue("Path") as string,
                            Version = key.GetValue("Version") as string,
                            ProductType = key.GetValue("ProductType") as string
                        });
                    }
                }
            }
            return registrations;
        }

        /// <summary>
        /// The subkey whose Path equals path exactly, or null.
        /// </summary>
        private RegistryKey OpenKeyByPath(RegistryView view, string path, bool writable)
        {
            using (var root = BaseKey(view).OpenSubKey(RootKey))
            {
                if (root == null) return null;
                foreach (var name in root.GetSubKeyNames())
                {
                    // Non-matching keys are closed here. The matching key is returned open, so the
                    // caller must dispose it, and the first match in GetSubKeyNames order wins.
                    var key = root.OpenSubKey(name, writable);
                    // Exact, case-sensitive comparison, so C:\A and C:\A\ are different entries. A
                    // null path matches a subkey with no Path value.
                    if (key.GetValue("Path") as string == path) return key;
                    key.Close();
                }
            }
            return null;
        }

        private string GetValueByPath(RegistryView view, string path, string valueName)
        {
            // Null both when no entry has the path and when the entry lacks the value.
            using (var key = OpenKeyByPath(view, path, false))
                return key?.GetValue(valueName) as string;
        }

        public RegistrationData GetRegistrationByPath(string path)
        {
            // Searches the constructed view only, so an entry that exists only in the other view
            // gives null.
            return GetRegistrations().FirstOrDefault(r => r.Path == path);
        }

        public RegistrationData GetRegistrationData(string path)
        {
            return GetRegistrationByPath(path);
        }

        public void UpdateRegistrationData(RegistrationData registrationData)
        {
            // Path is the lookup key and is never rewritten. Each call rescans RootKey and throws
            // if the path is not registered in this view.
            SetKeyValueByPath(registrationData.Path, "Version", registrationData.Version);
            SetKeyValueByPath(registrationData.Path, "ProductType", registrationData.ProductType);
        }

        /// <summary>
        /// A path registered before is updated in place, so the server and client, which register
        /// on every start, keep one entry per path.
        /// </summary>
        public void AddRegistrationData(RegistrationData registrationData)
        {
            // For a known path only Version and ProductType are rewritten, so server values such
            // as CompanyName and ServerId stay.
            if (GetRegistrationByPath(registrationData.Path) != null)
            {
                UpdateRegistrationData(registrationData);
                return;
            }

            var keyName = NextRegistryKeyNumber();
            using (var root = PelviriaRootRegistryKey())
            using (var key = root.CreateSubKey(keyName))
            {
                key.SetValue("Path", registrationData.Path);
                // A null Version or ProductType is stored as an empty string, because the registry
                // does not accept null values.
                key.SetValue("Version", registrationData.Version ?? string.Empty);
                key.SetValue("ProductType", registrationData.ProductType ?? string.Empty);
            }
        }

        /// <summary>
        /// Nothing to delete for null, which GetRegistrationByPath gives for a path this view lacks.
        /// </summary>
        public void DeleteRegistrationData(RegistrationData registrationData)
        {
            if (registrationData == null) return;
            // PelviriaRootRegistryKey creates RootKey if it is missing, so a delete in an empty
            // view leaves an empty root key behind.
            using (var root = PelviriaRootRegistryKey())
            {
                foreach (var name in root.GetSubKeyNames())
                {
                    bool match;
                    using (var key = root.OpenSubKey(name))
                        match = key.GetValue("Path") as string == registrationData.Path;
                    // The subkey is closed before the delete. Every subkey with this path is
                    // removed, not only the first.
                    if (match) root.DeleteSubKeyTree(name);
                }
            }
        }

        /// <summary>
        /// One above the highest numbered subkey; "1" when there is none.
        /// </summary>
        public string NextRegistryKeyNumber()
        {
            using (var root = PelviriaRootRegistryKey())
            {
                // Non-numeric subkey names count as 0, so they never raise the number.
                var numbers = root.GetSubKeyNames().Select(n => int.TryParse(n, out var i) ? i : 0);
                // Example: subkeys 1, 2 and 5 give "6", and no subkeys give "1". Gaps such as a
                // deleted 3 are not reused.
                return (numbers.DefaultIfEmpty(0).Max() + 1).ToString();
            }
        }

        public void DeleteRootKey()
        {
            // With false, a missing RootKey is a no-op instead of an exception. Every registration
            // in this view is removed with it.
            BaseKey(View).DeleteSubKeyTree(RootKey, false);
        }

        /// <summary>
        /// These three read the constructed view only. The AnyBitness versions below try the 32-bit
        /// view and then the 64-bit one.
        /// </summary>
        public string GetServerCompanyNameByPath(string path) => GetValueByPath(View, path, "CompanyName");
        public string GetServerCompanyDescriptionByPath(string path) => GetValueByPath(View, path, "CompanyDescription");
        public string GetServerIdByPath(string path) => GetValueByPath(View, path, "ServerId");

        /// <summary>
        /// Looks in the 32-bit view, then in the 64-bit one.
        /// </summary>
        public string GetServerCompanyNameByPathAnyBitness(string path) =>
            GetValueByPath(RegistryView.Registry32, path, "CompanyName") ?? GetValueByPath(RegistryView.Registry64, path, "CompanyName");

        /// <summary>
        /// A value in the 32-bit view wins even when the 64-bit view also has one. An empty string
        /// also wins, since only null falls through.
        /// </summary>
        public string GetServerCompanyDescriptionByPathAnyBitness(string path) =>
            GetValueByPath(RegistryView.Registry32, path, "CompanyDescription") ?? GetValueByPath(RegistryView.Registry64, path, "CompanyDescription");

        /// <summary>
        /// All three setters write through SetKeyValueByPath, so they throw for an unregistered
        /// path and store null as an empty string.
        /// </summary>
        public void SetServerCompanyNameByPath(string path, string companyName) => SetKeyValueByPath(path, "CompanyName", companyName);
        public void SetServerCompanyDescriptionByPath(string path, string companyDescription) => SetKeyValueByPath(path, "CompanyDescription", companyDescription);
        public void SetServerIdByPath(string path, string id) => SetKeyValueByPath(path, "ServerId", id);

        public void SetKeyValueByPath(string path, string keyName, string value)
        {
            using (var key = OpenKeyByPath(View, path, true))
            {
                // The entry must already exist, for example from AddRegistrationData, because
                // setters never create one.
                if (key == null) throw new Exception("No installation is registered at " + path);
                key.SetValue(keyName, value ?? string.Empty);
            }
        }

        public int GetServerIdCount(string id)
        {
            // Reopens RootKey once per registration to read ServerId. A null id counts the entries
            // that have no ServerId value.
            return GetRegistrations().Count(r => GetServerIdByPath(r.Path) == id);
        }

        public string GetPathByCompanyNameAndDescription(string companyName, string companyDescription)
        {
            // Gives the first registration in GetSubKeyNames order whose two values both match
            // exactly, or null. Example: a description of "" matches only an entry that stores an
            // empty description, not one that lacks the value, which reads as null.
            return GetRegistrations().FirstOrDefault(r => GetServerCompanyNameByPath(r.Path) == companyName
                && GetServerCompanyDescriptionByPath(r.Path) == companyDescription)?.Path;
        }

        /// <summary>
        /// Lists the uninstaller in Windows' installed programs.
        /// </summary>
        public void RegisterUninstaller(string path)
        {
            // CreateSubKey opens the key when it already exists, so a second call overwrites the
            // three values.
            using (var key = BaseKey(View).CreateSubKey(UninstallKey))
            {
                key.SetValue("DisplayName", "Pelviria");
                key.SetValue("DisplayIcon", path);
                // Quoted so that a path containing spaces is taken as one command.
                key.SetValue("UninstallString", "\"" + path + "\"");
            }
        }

        public void DeregisterUninstaller()
        {
            // With false, no error is raised when the uninstall entry was never written.
            BaseKey(View).DeleteSubKeyTree(UninstallKey, false);
        }
    }
}
