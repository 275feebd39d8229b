/*
 * Supplies the default install location by reading the ProgramFilesDir value under
 * HKLM\Software\Microsoft\Windows\CurrentVersion.
 */
using Microsoft.Win32;

namespace BrisaTro.Classes
{
    public class InstallerRegistry
    {
        public string DefaultInstallationPath()
        {
            var programFilesDir = Registry.LocalMachine.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion");
            return programFilesDir.GetValue("ProgramFilesDir").ToString();            
        }
    }
}
