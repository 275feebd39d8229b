/*
 * Installs SQL Server 2014 LocalDB. It writes the embedded MSI that matches the Windows bitness to
 * the temp folder, then runs it with the silent, license-accepting arguments from InstallerArgs.
 */
using Pelviria.Installation;
using System;
using System.Threading.Tasks;

namespace BrisaTro.Classes
{
    public class SQLLocalDbInstaller
    {
        /// <summary>
        /// Set by the extraction step, so Install has to run that step first because the launch
        /// reads this path.
        /// </summary>
        public string InstallerPath { get; set; }

        public string InstallerArgs
        {
            get
            {
                return "/qn IACCEPTSQLLOCALDBLICENSETERMS=YES";
            }
        }

        public async Task Install()
        {
            this.ExtractSQLLocalDbInstaller();
            await this.LaunchLocalDbInstaller();            
        }

        private void ExtractSQLLocalDbInstaller()
        {
            Environment env = new Environment();
            ResourceExtractor re = new ResourceExtractor();
            // A 64-bit Windows gets the 64-bit MSI and any other Windows gets the 32-bit one.
            if (env.Is64BitWindows())
            {                
                this.InstallerPath = re.ExtractBinaryResourceToTempFolder(BrisaTro.Properties.Resources.SQL2014LocalDb64, "SQLLocalDb2014_64Bit.msi");
            }
            else
            {                
                this.InstallerPath = re.ExtractBinaryResourceToTempFolder(BrisaTro.Properties.Resources.SQL2014LocalDb32, "SQLLocalDb2014_32Bit.msi");
            }
        }

        private async Task LaunchLocalDbInstaller()
        {
            var processExecutor = new ProcessExecutor();
            await processExecutor.Execute(this.InstallerPath, this.InstallerArgs, false);
        }
    }
}
