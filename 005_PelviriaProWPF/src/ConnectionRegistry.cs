using System;
using System.Linq;
using Microsoft.Win32;

namespace Pelviria.Pro.WPF
{
    //Helper methods for managaging the connection info registry of client instances for each RenvaTra it can connect to
    public static class ConnectionRegistry
    {
        /// <summary>
        /// Stored under HKEY_CURRENT_USER, so each Windows user keeps a separate list. Each
        /// connection is a numbered subkey beneath this one.
        /// </summary>
        private const string CONN_REG_ROOT_KEY = @"Software\Pelviria\V4.x\Connections";

        //Gets a writeable instance of the root connection registry subkey, creates it if it doesn't exist
        public static RegistryKey OpenConnectionRegistry()
        {
            RegistryKey ParentKey = Registry.CurrentUser.OpenSubKey(CONN_REG_ROOT_KEY, true);
            if (ParentKey == null)
            {
                // Returns a writable key in both cases. Callers are expected to close it.
                return Registry.CurrentUser.CreateSubKey(CONN_REG_ROOT_KEY, RegistryKeyPermissionCheck.ReadWriteSubTree);
            }
            else
            {
                return ParentKey;
            }
        }

        //From the connection registry location, finds the next empty (unused) subkey
        //This is then used for storing connection details for a Pelviria Application Server for the next "empty" position
        public static string NextRegistryKeyNumber()
        {
            RegistryKey ParentKey = Registry.CurrentUser.OpenSubKey(CONN_REG_ROOT_KEY);
            if (ParentKey == null)
            {
                throw new Exception("Registry key not found");
            }
            else
            {
                // Subkey names must all be integers, or Convert.ToInt32 throws. With no subkeys,
                // null converts to 0 and the result is "1".
                string MaxKeyName = ParentKey.GetSubKeyNames().OrderBy(Key => Convert.ToInt32(Key)).LastOrDefault();

                // This returns one above the highest number, so gaps left by deleted keys are
                // never reused. For example, keys 1, 2 and 5 give "6".
                return Convert.ToString(Convert.ToInt32(MaxKeyName) + 1);
            }
        }

    }
}
