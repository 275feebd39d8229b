/*
 * Opens the per-user registry key that holds one numbered subkey per saved connection, creating it
 * on first use, and picks the next free number.
 */
using System;
using System.Linq;
using Microsoft.Win32;

namespace Pelviria.Pro.WPF.Connections
{
  public static class ConnectionRegistry
  {
    private const string CONN_REG_ROOT_KEY = @"Software\Pelviria\V4.x\Connections";

    public static RegistryKey OpenConnectionRegistry()
    {
      var connRegKey = Registry.CurrentUser.OpenSubKey(CONN_REG_ROOT_KEY, true);

      if (connRegKey != null) 
        return connRegKey;

      connRegKey = Registry.CurrentUser.CreateSubKey(CONN_REG_ROOT_KEY, RegistryKeyPermissionCheck.ReadWriteSubTree);
      return connRegKey;
    }

    /// <summary>
    /// Subkey names sort numerically, so 1, 2, 10 gives 11, and no subkeys gives 1.
    /// </summary>
    public static string NextRegistryKeyNumber()
    {
      var key = Registry.CurrentUser.OpenSubKey(CONN_REG_ROOT_KEY);

      if (key == null)
        throw new Exception("Registry key not found");

      return Convert.ToString(Convert.ToInt32((key.GetSubKeyNames()
                                       .OrderBy(Key => Convert.ToInt32(Key)))
                                    .LastOrDefault()) + 1);
    }
  }
}
