/*
 * Declares the operations for keeping installation registrations in the Windows registry. These
 * cover reaching a configurable root key; adding, updating, deleting and listing RegistrationData
 * records; and reading or writing per-path server values such as company name, description and id.
 * It also covers registering and removing an uninstaller entry, and finding a path from a company
 * name and description pair.
 */
using System.Collections.Generic;
using Microsoft.Win32;

namespace Pelviria.Installation
{
    public interface IPelviriaRegistry
    {
        string RootKey { get; set; }
        RegistryKey PelviriaRootRegistryKey();
        RegistrationData GetRegistrationByPath(string path);
        RegistrationData GetRegistrationData(string path);
        void UpdateRegistrationData(RegistrationData registrationData);
        void AddRegistrationData(RegistrationData registrationData);
        void DeleteRegistrationData(RegistrationData registrationData);
        string NextRegistryKeyNumber();
        List<RegistrationData> GetRegistrations();
        void DeleteRootKey();
        string GetServerCompanyNameByPath(string path);
        string GetServerCompanyDescriptionByPath(string path);
        string GetServerIdByPath(string path);
        void SetServerCompanyNameByPath(string path, string companyName);
        void SetServerCompanyDescriptionByPath(string path, string companyDescription);
        void SetServerIdByPath(string path, string id);
        void SetKeyValueByPath(string path, string keyName, string value);
        void RegisterUninstaller(string path);
        void DeregisterUninstaller();
        int GetServerIdCount(string id);
        string GetPathByCompanyNameAndDescription(string companyName, string companyDescription);
    }
}
