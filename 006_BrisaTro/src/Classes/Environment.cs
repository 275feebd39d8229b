using System;
using System.IO;

namespace BrisaTro.Classes
{
    public class Environment
    {
        public string DefaultInstallationPath()
        {
            var registry = new InstallerRegistry();
            return registry.DefaultInstallationPath();
        }

        public bool Is64BitWindows()
        {
            return System.Environment.Is64BitOperatingSystem;
        }

        public string TempFolderPath()
        {
            // Reuses one Pelviria subfolder of the user temp path, creating it on first use.
            var p = Path.GetTempPath() + @"Pelviria\";
            if (!Directory.Exists(p))
                Directory.CreateDirectory(p);

            return p;
        }
    }
}
