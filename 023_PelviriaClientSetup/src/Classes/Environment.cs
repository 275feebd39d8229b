namespace Pelviria.ClientSetup.Classes
{
    public class Environment
    {
        public string DefaultInstallationPath()
        {
            var installerRegistry = new InstallerRegistry();
            return installerRegistry.DefaultInstallationPath();
        }

        public bool Is64BitWindows()
        {
            return System.Environment.Is64BitOperatingSystem;
        }

        /// <summary>
        /// CreateDirectory does nothing when the folder already exists, so calling this more than
        /// once is allowed.
        /// </summary>
        public string TempFolderPath()
        {
            // Get a temp folder for temp jobs, create it if it doesn't exist.
            System.IO.Directory.CreateDirectory(System.IO.Path.GetTempPath() + "Pelviria\\");
            // GetTempPath ends with a separator, so the returned path also ends with "\\".
            return System.IO.Path.GetTempPath() + "Pelviria\\";
        }
    }
}
