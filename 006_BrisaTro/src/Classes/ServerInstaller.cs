using Pelviria.Installation;
using Microsoft.Win32;
using System;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Reflection;
using System.Threading.Tasks;

namespace BrisaTro.Classes
{
    /// <summary>
    /// Installs the server side in a fixed order: stop any service, set up LocalDB, then database,
    /// binaries, reports, registration, firewall, service, shortcut and uninstaller, and for a V3
    /// upgrade restore the old data last.
    /// </summary>
    public class ServerInstaller
    {
        /// <summary>
        /// Called for every progress message, starting in the constructor, so it must be non-null
        /// when the installer is built.
        /// </summary>
        public Action<string> UpdateStatus;

        public string InstallPath { get; set; }
        private string DataPath { get; set; }
        private string BinPath { get; set; }
        private string CommonProgFilesPath { get; set; }
        private string ReportsCSSPath { get; set; }
        private string ReportsXSLPath { get; set; }

        public string CompanyName { get; set; }
        public string CompanyDescription { get; set; }

        public string ServiceName { get; set; }

        public bool IsV4UpgradeInstall { get; set; }
        private bool IsV3Upgrade { get; set; }

        private string v3DatabasebackupPath { get; set; }
        private V3Upgrader.V3Server V3ServerInfo { get; set; }

        /// <summary>
        /// Builds every path from installPath. The stored InstallPath always ends in a backslash,
        /// so the sub-paths can be made by plain concatenation.
        /// </summary>
        public ServerInstaller(string installPath, string companyName, string companyDescription, Action<string> statusCallback, 
            bool isV4Upgrade, bool isV3Upgrade, V3Upgrader.V3Server v3ServerInfo = null)
        {
            this.IsV3Upgrade = isV3Upgrade;
            this.V3ServerInfo = v3ServerInfo;

            if (isV4Upgrade)
            {
                // If it's a V4 upgrade, the new installation path is the same as
                // the previous installation path - which is actually two directories deep.

                // i.e. installPath in this case represents the existing top level Pelviria installpath,
                // within which is located RenvaTra under Bin.

                DirectoryInfo dir = Directory.GetParent(installPath);
                // Goes up two levels. For example "C:\Pelviria\Bin\RenvaTra" becomes
                // "C:\Pelviria", so Data and Bin land beside the existing ones.
                this.InstallPath = dir.Parent.FullName;
            }
            else
            {
                this.InstallPath = installPath;
            }

            // The trailing backslash is needed because DataPath, BinPath and the report paths are
            // appended directly. Without it "C:\Pelviria" would give "C:\PelviriaData\".
            if (!this.InstallPath.EndsWith("\\"))
            {
                this.InstallPath += "\\";
            }

            this.DataPath = this.InstallPath + "Data\\";
            this.BinPath = this.InstallPath + "Bin\\";

            this.ReportsCSSPath = this.InstallPath + "Report\\CSS\\";
            this.ReportsXSLPath = this.InstallPath + "Report\\XSL\\";

            this.IsV4UpgradeInstall = isV4Upgrade;
            this.CompanyName = companyName;
            this.CompanyDescription = companyDescription;
            this.UpdateStatus = statusCallback;

            // The uninstaller goes here and not under InstallPath, so it is still on disk while
            // the install folder is removed.
            this.CommonProgFilesPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonProgramFiles) + "\\Pelviria\\";

            this.UpdateStatus("Initialising Server Installer...");
        }

        /// <summary>
        /// The V3 backup runs first, before any service is stopped or file is written.
        /// RestoreV3Database later reads the backup path it records.
        /// </summary>
        public async Task Install()
        {
            if (this.IsV3Upgrade)
            {
                this.UpdateStatus("Backing up existing Pelviria V3 database prior to installing V4 Pelviria Server.");
                this.V3BackupDatabase();
            }

            // Always make sure any existing services are stopped before starting the installation.
            this.UpdateStatus("Making sure any existing Pelviria Service are stopped");
            await this.StopRenvaTraService();

            if (!this.IsV4UpgradeInstall)
            {
                // Install the SQL server LocalDB database - set via a regkey patch in the
                // event that it has already been installed by another installer, in which case
                // we need to add the extra install options.
                this.UpdateStatus("Installing Microsoft SQL Server - please wait...");
                await InstallSQLLocalDb();
            }

            // Runs on every install, upgrades included, because LocalDB may have been installed
            // earlier by something else without the startup argument.
            this.PatchSQLLocalDbRegistry();

            // Install the main Pelviria server
            await this.InstallServer();
        }

        /// <summary>
        /// Adds the SQLArg0 startup parameter for the LocalDB instance only if it is absent, so an
        /// existing value is never overwritten. Any failure is logged and reported but does not
        /// stop the install.
        /// </summary>
        private void PatchSQLLocalDbRegistry()
        {
            // If for some reason SQL LocalDB has already been installed, the install options may not have been added.
            // Need to check via the registry and patch.
            try
            {
                // Opens the 64-bit registry view explicitly, so a 32-bit installer process is not
                // redirected to the WOW6432Node copy of the key.
                using (var rk1 = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
                {
                    using (var rk2 = rk1.OpenSubKey(@"SOFTWARE\Microsoft\Microsoft SQL Server\MSSQL12E.LOCALDB\MSSQLServer", true))
                    {
                        if (rk2 == null)
                        {
                            Log.WriteLine("PatchSQLLocalDbRegistry() - Could not open HKLM\\SOFTWARE\\Microsoft\\Microsoft SQL Server\\MSSQL12E.LOCALDB\\MSSQLServer registry key.");
                        }
                        else
                        {
                            // Parameters may not exist on a fresh LocalDB install, so it is
                            // created when OpenSubKey returns null.
                            RegistryKey paramsKey = rk2.OpenSubKey("Parameters", RegistryKeyPermissionCheck.ReadWriteSubTree, System.Security.AccessControl.RegistryRights.FullControl);

                            if (paramsKey == null)
                            {
                                paramsKey = rk2.CreateSubKey("Parameters", RegistryKeyPermissionCheck.ReadWriteSubTree);
                            }

                            if (paramsKey.GetValue("SQLArg0") == null)
                            {
                                paramsKey.SetValue("SQLArg0", "-t272", RegistryValueKind.String);
                            }                            
                        }
                    }
                }
            }
            catch(Exception e)
            {
                Log.WriteLine(String.Format("PatchSQLLocalDbRegistry() - EXCEPTION: {0}", e.ToString()));
                App.Telemetry.TrackException(e);
            }   
        }

        private void V3BackupDatabase()
        {
            V3Upgrader v3Upgrader = new V3Upgrader();
            this.v3DatabasebackupPath = v3Upgrader.BackupV3Database(this.V3ServerInfo);
        }

        private async Task InstallSQLLocalDb()
        {
            SQLLocalDbInstaller localDbInstaller = new SQLLocalDbInstaller();
            await localDbInstaller.Install();
        }

        /// <summary>
        /// The database files are only extracted on a fresh install. A V4 upgrade keeps the
        /// existing Pelviria.mdf and log in place.
        /// </summary>
        private async Task InstallServer()
        {
            // If this is a normal, non V4 upgrade install, install the database.
            if (!this.IsV4UpgradeInstall)
            {
                await this.InstallDatabase();
            }

            // Now install all the server binaries (dlls etc)
            await this.InstallServerBinaries();

            // Now install all the reports
            await this.InstallReports();
            
            // Next register the server in the registry
            await this.RegisterServer();

            // Then open the firewall
            await this.OpenFirewall();

            // Then install the Windows Service and start immediately if it's not a V3 Upgrade
            await this.InstallServerService(!this.IsV3Upgrade);

            // Create a desktop shortcut to RenvaTraManager
            await this.CreateDesktopShortcut();

            // Register Pelviria Uninstaller
            await this.RegisterUninstaller();

            // If it's a V3 Upgrade install, restore the V3 database to the V4 database
            // and bring it up to date.
            if (IsV3Upgrade)
            {
                this.UpdateStatus("Copying V3 Database data to new V4 Pelviria Server...");
                await RestoreV3Database();
            }
        }

        /// <summary>
        /// Reads the logical file names from the V3 backup, restores it over the new Pelviria.mdf,
        /// then stops LocalDB so the service can attach the files. Nothing is restored if the
        /// backup file is missing, but the service is still restarted.
        /// </summary>
        private async Task RestoreV3Database()
        {
            ServerService serviceManager = new ServerService(this.CompanyName, this.CompanyDescription);

            // First, stop the current running service
            this.UpdateStatus("Stopping Pelviria Server Service");
            // The service has to be stopped first, otherwise it holds the database and
            // SINGLE_USER/RESTORE cannot take it.
            await serviceManager.StopServer();

            this.UpdateStatus("Restoring V3 Database to V4 Database...");

            // Now restore the v3 pelviria database to the V4 Database
            string cs = String.Format("data source=(LocalDB)\\mssqllocaldb;attachdbfilename={0}Pelviria.mdf;integrated security=True;multipleactiveresultsets=True;connect timeout=60;", this.DataPath);

            // Lists the files inside the backup. Its Type column is "D" for data and "L" for log,
            // and the LogicalName values are what MOVE needs.
            string sql2 = "RESTORE FILELISTONLY FROM DISK = @backupPath";
            // {0} is the database name, which cannot be a parameter. SINGLE_USER with ROLLBACK
            // IMMEDIATE drops other connections so REPLACE can overwrite the live database.
            string sql = 
                @"USE [master];
                    ALTER DATABASE [{0}] SET SINGLE_USER WITH ROLLBACK IMMEDIATE;
                    RESTORE DATABASE [{0}] 
                    FROM DISK = @backupPath 
                    WITH MOVE @dataName TO @dataFile,
                    MOVE @logName TO @logFile, 
                    REPLACE;
                    ALTER DATABASE [{0}] SET MULTI_USER";

            string fromPath = this.v3DatabasebackupPath;
            if (File.Exists(fromPath))
            {
                string logFileName = String.Empty;
                string dataFileName = String.Empty;
                
                using (SqlConnection conn = new SqlConnection(cs))
                {
                    using (SqlCommand cmd = new SqlCommand(sql2, conn))
                    {
                        cmd.Parameters.AddWithValue("@backupPath", fromPath);

                        if (conn.State == System.Data.ConnectionState.Closed)
                        {
                            cmd.Connection.Open();
                        }

                        SqlDataReader reader = cmd.ExecuteReader();

                        while (reader.Read())
                        {
                            if (reader["Type"].ToString() == "D")
                            {
                                dataFileName = reader["LogicalName"].ToString();
                            }
                            else if (reader["Type"].ToString() == "L")
                            {
                                logFileName = reader["LogicalName"].ToString();
                            }
                        }

                        reader.Close();
                    }

                    // Doubles any "]" so that a path containing one still closes the [ ]
                    // identifier correctly.
                    sql = String.Format(sql, (this.DataPath + "Pelviria.mdf").Replace("]", "]]"));

                    using (SqlCommand cmd = new SqlCommand(sql, conn))
                    {
                        // Timeout of 1800 seconds (30 minutes), because a large V3 restore can run
                        // far past the default 30 seconds.
                        cmd.CommandTimeout = 1800;

                        cmd.Parameters.AddWithValue("@backupPath", fromPath);
                        cmd.Parameters.AddWithValue("@dataName", dataFileName);
                        cmd.Parameters.AddWithValue("@dataFile", this.DataPath + "Pelviria.mdf");
                        cmd.Parameters.AddWithValue("@logName", logFileName);
                        cmd.Parameters.AddWithValue("@logFile", this.DataPath + "Pelviria_log.ldf");

                        if (conn.State == System.Data.ConnectionState.Closed)
                        {
                            cmd.Connection.Open();
                        }

                        cmd.ExecuteNonQuery();
                    }
                }
            }

            this.UpdateStatus("Releasing lock on database file...");
            // Gives LocalDB a moment to finish the restore before the instance is stopped.
            await Task.Delay(TimeSpan.FromSeconds(4));

            // We need to release the lock on the database, because the pelviria service (running under the logged on user account) cannot access
            // it once we restore it (due to the fact the owner is the currently logged on user, not the Pelviria uer group.
            ProcessExecutor processExecutor = new ProcessExecutor();
            // The tool path is fixed to the SQL Server 2014 (120) LocalDB location installed by
            // SQLLocalDbInstaller.
            await processExecutor.Execute(@"C:\Program Files\Microsoft SQL Server\120\Tools\Binn\sqllocaldb", @"stop mssqllocaldb", false);
            await Task.Delay(TimeSpan.FromSeconds(2));

            this.UpdateStatus("Starting Pelviria Server Service");
            await serviceManager.StartServer();
        }

        private async Task InstallDatabase()
        {
            this.UpdateStatus("Installing Pelviria Database");
            await Task.Run(() =>
            {
                // Make sure the Data path exists
                if (!Directory.Exists(this.DataPath))
                {
                    // Users get write access only when the folder is newly created, so the service
                    // account can open the database files.
                    Directory.CreateDirectory(this.DataPath);

                    Permissions permissions = new Permissions();
                    permissions.SetDirectoryGroupPermissionWrite(this.DataPath, "Users");
                }

                // Extract the Pelviria database to the Data directory
                ResourceExtractor resourceExtractor = new ResourceExtractor();
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Pelviria, "Pelviria.mdf", this.DataPath);

                // Extract the Pelviria database log to the Data directory
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Pelviria_log, "Pelviria_log.ldf", this.DataPath);
            });
        }

        private async Task InstallServerBinaries()
        {
            this.UpdateStatus("Installing Pelviria Server Binaries");
            await Task.Run(() =>
            {
                // Make sure the Bin path exists
                if (!Directory.Exists(this.BinPath))
                {
                    Directory.CreateDirectory(this.BinPath);
                }

                ResourceExtractor resourceExtractor = new ResourceExtractor();

                // Extract BouncyCastle.Crypto.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.BouncyCastle_Crypto, "BouncyCastle.Crypto.dll", this.BinPath);

                // Extract Pelviria.CloudDiscoveryServerProxy.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Pelviria_CloudDiscoveryServerProxy, "Pelviria.CloudDiscoveryServerProxy.dll", this.BinPath);

                // Extract Pelviria.DataAccess.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Pelviria_DataAccess, "Pelviria.DataAccess.dll", this.BinPath);

                // Extract Pelviria.Installation.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Pelviria_Installation, "Pelviria.Installation.dll", this.BinPath);

                // Extract RenvaTra.exe
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.RenvaTra, "RenvaTra.exe", this.BinPath);

                // Extract EntityFramework.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.EntityFramework, "EntityFramework.dll", this.BinPath);

                // Extract EntityFramework.SqlServer.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.EntityFramework_SqlServer, "EntityFramework.SqlServer.dll", this.BinPath);

                // Extract HtmlRenderer.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.HtmlRenderer, "HtmlRenderer.dll", this.BinPath);

                // Extract HtmlRenderer.PdfSharp.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.HtmlRenderer_PdfSharp, "HtmlRenderer.PdfSharp.dll", this.BinPath);

                // Extract Microsoft.Data.Edm.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Microsoft_Data_Edm, "Microsoft.Data.Edm.dll", this.BinPath);

                // Extract Microsoft.Data.Services.Client.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Microsoft_Data_Services_Client, "Microsoft.Data.Services.Client.dll", this.BinPath);

                // Extract Microsoft.Data.Services.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Microsoft_Data_Services, "Microsoft.Data.Services.dll", this.BinPath);

                // Extract Microsoft.OData.EntityFrameworkProvider.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Microsoft_OData_EntityFrameworkProvider, "Microsoft.OData.EntityFrameworkProvider.dll", this.BinPath);

                // Extract Newtonsoft.Json.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Newtonsoft_Json, "Newtonsoft.Json.dll", this.BinPath);

                // Extract PdfSharp.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.PdfSharp, "PdfSharp.dll", this.BinPath);

                // Extract System.Spatial.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.System_Spatial, "System.Spatial.dll", this.BinPath);

                // Extract RenvaTra.exe.config
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.RenvaTra_exe, "RenvaTra.exe.config", this.BinPath);

                // Extract Microsoft.Data.OData.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Microsoft_Data_OData, "Microsoft.Data.OData.dll", this.BinPath);

                // Extract Pelviria Server Manager
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.RenvaTra_Manager, "Pelviria Server Manager.exe", this.BinPath);

                // Extract Pelviria Server Licenser
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.RenvaTra_Licenser, "Pelviria Server Licenser.exe", this.BinPath);

                // Extract System.Net.Http.Formatting.dll
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.System_Net_Http_Formatting, "System.Net.Http.Formatting.dll", this.BinPath);

                // Extract uninstaller
                if (!Directory.Exists(this.CommonProgFilesPath))
                {
                    Directory.CreateDirectory(this.CommonProgFilesPath);
                }

                // The uninstaller needs Pelviria.Installation.dll next to it, so the dll is copied
                // here as well as to Bin.
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Pelviria_Uninstaller, "Pelviria.Uninstaller.exe", this.CommonProgFilesPath);
                resourceExtractor.ExtractBinaryResourceToFolder(Properties.Resources.Pelviria_Installation, "Pelviria.Installation.dll", this.CommonProgFilesPath);
            });
        }

        private async Task InstallReports()
        {
            this.UpdateStatus("Installing Pelviria Reports");
            await Task.Run(() =>
            {
                // Make sure the Report paths exist
                if (!Directory.Exists(this.ReportsCSSPath))
                {
                    Directory.CreateDirectory(this.ReportsCSSPath);
                }

                if (!Directory.Exists(this.ReportsXSLPath))
                {
                    Directory.CreateDirectory(this.ReportsXSLPath);
                }

                ResourceExtractor resourceExtractor = new ResourceExtractor();

                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.style, "style.css", this.ReportsCSSPath);

                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.ActiveJobsList, "ActiveJobsList.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.AgedCreditors, "AgedCreditors.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.AgedDebtors, "AgedDebtors.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.PaymentsReceived, "PaymentsReceived.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.PaymentsReceivedByCustomer, "PaymentsReceivedByCustomer.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.PaymentsReceivedByTill, "PaymentsReceivedByTill.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.ProductsNeededForOrders, "ProductsNeededForOrders.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.ProductsNeededForStock, "ProductsNeededForStock.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.ProductsNeededBySupplier, "ProductsNeededBySupplier.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.ProfitAndLoss, "ProfitAndLoss.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.Purchases, "Purchases.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.RetailPriceList, "RetailPriceList.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.Sales, "Sales.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.SalesByProductCategory, "SalesByProductCategory.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.SalesBySupplier, "SalesBySupplier.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.StockTake, "StockTake.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.TotalValueOfStock, "TotalValueOfStock.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.TradePriceList, "TradePriceList.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.TradeSales, "TradeSales.xsl", this.ReportsXSLPath);
                resourceExtractor.ExtractStringResourceToFolder(Properties.Resources.LoyaltyPoints, "LoyaltyPoints.xsl", this.ReportsXSLPath);
            });
        }

        private async Task InstallServerService(bool startService)
        {
            this.UpdateStatus("Installing Pelviria Server Service");
            var svrInstaller = new ServiceInstaller(this.CompanyName, this.CompanyDescription, this.BinPath + "RenvaTra.exe", this.UpdateStatus, startService);
            await svrInstaller.InstallService();
        }

        private async Task StopRenvaTraService()
        {
            this.UpdateStatus("Stopping Pelviria Server Service");

            // Get a server service
            var serviceManager = new ServerService(this.CompanyName, this.CompanyDescription);
            await serviceManager.StopServer();
        }

        private async Task RegisterServer()
        {
            this.UpdateStatus("Registering Pelviria Server Installation");
            await Task.Run(() =>
            {
                var p = new Registrations(false);

                // Work out the version of the app this is.
                Version myVersion = Assembly.GetEntryAssembly().GetName().Version;
                // Major.Minor, plus Build when it is non-zero. For example 4.2.0.x gives "4.2" and
                // 4.2.3.x gives "4.2.3".
                string version = myVersion.Major.ToString() + "." + myVersion.Minor;
                if (myVersion.Build.ToString() != "0")
                {
                    // Add patch release version number
                    version = version + "." + myVersion.Build.ToString();
                }

                RegistrationData rd = new RegistrationData
                {
                    Path = this.BinPath,
                    Version = version,
                    ProductType = RegistrationData.ProductTypes.RenvaTra
                };

                p.AddRegistrationData(rd);

                // The company name and description are stored against BinPath, so the registration
                // must be added first.
                p.SetServerCompanyNameByPath(this.BinPath, this.CompanyName);
                p.SetServerCompanyDescriptionByPath(this.BinPath, this.CompanyDescription);
            });
        }

        private async Task OpenFirewall()
        {
            this.UpdateStatus("Configuring Windows Firewall");
            var firewall = new Firewall();
            // The rule name includes the company name and description, so each server install gets
            // its own rule.
            await firewall.AllowProgram(this.BinPath + "RenvaTra.exe", String.Format("Pelviria Server ({0} - {1})", this.CompanyName, this.CompanyDescription));
        }

        private async Task CreateDesktopShortcut()
        {
            this.UpdateStatus("Creating desktop shortcut for Server Manager");
            var shortcuts = new Shortcuts();
            await shortcuts.CreateDesktopShortcut(this.BinPath + "Pelviria Server Manager.exe", "Pelviria Server Manager", "The Pelviria Server Manager Application");
        }

        private async Task RegisterUninstaller()
        {
            await Task.Run(() => {
                Registrations r = new Registrations(false);
                r.RegisterUninstaller(this.CommonProgFilesPath + "Pelviria.Uninstaller.exe");
            });
        }
    }
}
