using Microsoft.Win32;

namespace Pelviria.ClientSetup.Classes
{
    public class InstallerRegistry : IInstallerRegistry
    {
        /// <summary>
        /// The Program Files folder Windows records, e.g. "C:\Program Files" (no trailing backslash).
        /// </summary>
        public string DefaultInstallationPath()
        {
            using (var key = Registry.LocalMachine.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion"))
            {
                return key.GetValue("ProgramFilesDir").ToString();
            }
        }
    }
}
