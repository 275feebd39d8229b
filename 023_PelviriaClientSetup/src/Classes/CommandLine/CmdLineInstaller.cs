using System;
using System.Threading.Tasks;

namespace Pelviria.ClientSetup.Classes.CommandLine
{
    /// <summary>
    /// Unattended client install: the folder given on the command line, else the default one.
    /// </summary>
    public class CmdLineInstaller
    {
        private readonly IClientPathBuilder _clientPathBuilder;

        public CmdLineInstaller(IClientPathBuilder clientPathBuilder)
        {
            _clientPathBuilder = clientPathBuilder;
        }

        public string InstallPath
        {
            get
            {
                var path = Args.GetInstance().InstallPath;
                if (string.IsNullOrWhiteSpace(path))
                    path = _clientPathBuilder.DefaultPath;
                return path.EndsWith("\\") ? path : path + "\\";
            }
        }

        /// <summary>
        /// Failures are logged, not thrown, as there is no window to show them in; the result tells whether the install succeeded.
        /// </summary>
        public async Task<bool> DoInstall()
        {
            try
            {
                Log.WriteLine("CmdLineInstaller.DoInstall() - Install Path " + InstallPath);
                var installer = new ClientInstaller(InstallPath, Log.WriteLine, false, false);
                await installer.Install();
                Log.WriteLine("CmdLineInstaller.DoInstall() - Finished.");
                return true;
            }
            catch (Exception ex)
            {
                Log.WriteLine("ERROR installing Pelviria Pro Client: " + Exceptions.ToString(ex));
                return false;
            }
        }
    }
}
