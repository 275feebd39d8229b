/*
 * Stores server settings as text rows in the Config table, keyed by mnemonic, and checks them at
 * startup. Each Config-backed property opens a new entity context for every get or set, so each
 * access is a separate database round trip; only the GUID is cached in memory. CheckConfiguration
 * runs the startup sequence. It first fills in missing first-run values: creation date, GUID,
 * server name, root path and system password. It then compares the stored machine name and root
 * path with the current ones. A moved server is de-authorised and marked DatabaseMoved; otherwise
 * company details are ensured, the installation is registered, and DoILSLicenseCheck sets
 * Program.ILSLicenseStatus.
 */
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.ServiceProcess;
using System.Security.Cryptography;

namespace RenvaTra
{
    public static class Configuration
    {
        /// <summary>
        /// Held only in memory and never written to the Config table, so it is false until some
        /// code sets it.
        /// </summary>
        public static bool IsSubscriptionValid { get; set; }
        /// <summary>
        /// Fixed get-only values that are not read from the database, unlike the Config-backed
        /// properties below.
        /// </summary>
        public static int LOG_MAX_LINE_COUNT { get; } = 2000;
        public static int MAX_EMAIL_RETRY_COUNT { get; } = 50;
        public static int EMAIL_QUEUE_PROCESS_INTERVAL { get; } = 5;

        /// <summary>
        /// The getter returns null when no SYS_SRV_SERVER_NAME row exists. The setter only updates
        /// an existing row and never inserts one, so the row must already exist; this holds for
        /// every Config-backed setter in this class.
        /// </summary>
        public static string ServerName
        {
            get {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    // Select before FirstOrDefault fetches only the Value column of the first
                    // matching row, not the whole entity.
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic=="SYS_SRV_SERVER_NAME").Select(c => c.Value).FirstOrDefault();
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_SERVER_NAME").FirstOrDefault().Value = value;
                    // Each setter saves at once in its own context, so setting several properties
                    // in a row gives several separate saves rather than one.
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        public static string CompanyName
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_COMPANY_NAME").Select(c => c.Value).FirstOrDefault();
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_COMPANY_NAME").FirstOrDefault().Value = value;
                    pelviriaEntities.SaveChanges();
                }
            }
        }
        public static string CompanyDescription
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_COMPANY_DESCRIPTION").Select(c => c.Value).FirstOrDefault();
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_COMPANY_DESCRIPTION").FirstOrDefault().Value = value;
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        public static string SchemaVersion
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_DB_SCHEMA_VERSION").Select(c => c.Value).FirstOrDefault();
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_DB_SCHEMA_VERSION").FirstOrDefault().Value = value;
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        public static string DateSchemaLastChanged
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_DB_LAST_SCHEMA_UPDATE").Select(c => c.Value).FirstOrDefault();
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_DB_LAST_SCHEMA_UPDATE").FirstOrDefault().Value = value;
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        /// <summary>
        /// The getter lowercases the stored text and compares it with "true", so "True", "TRUE" and
        /// "true" all read as true and any other text reads as false. ToLower is called on the
        /// result, so the row must exist with a value. The setter writes "True" or "False", which
        /// reads back correctly through the getter.
        /// </summary>
        public static bool AuthorisedLocal
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_AUTHORISED_LOCAL").Select(c => c.Value).FirstOrDefault().ToLower()=="true";
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_AUTHORISED_LOCAL").FirstOrDefault().Value = value?"True":"False";
                    pelviriaEntities.SaveChanges();
                }
            }
        }
        
        public static bool AuthorisedCloud
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_AUTHORISED_CLOUD").Select(c => c.Value).FirstOrDefault().ToLower() == "true";
                    return dbValue;
                }
            }
            // Saves the flag first, then makes cloud registration match it. True creates a
            // registrar only if none exists; false disposes and clears an existing one. Because of
            // the null checks, setting the same value twice changes nothing beyond the save.
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_AUTHORISED_CLOUD").FirstOrDefault().Value = value ? "True" : "False";
                    pelviriaEntities.SaveChanges();
                    if (value)
                    {
                        if (Program.CloudDiscoveryServerRegistrar == null)
                            Program.CloudDiscoveryServerRegistrar = new CloudDiscoveryServerRegistrar();
                    }
                    else
                    {
                        if (Program.CloudDiscoveryServerRegistrar != null)
                        {
                            Program.CloudDiscoveryServerRegistrar.Dispose();
                            Program.CloudDiscoveryServerRegistrar = null;
                        }
                    }
                }
            }
        }

        public static bool Hidden
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_HIDDEN").Select(c => c.Value).FirstOrDefault().ToLower() == "true";
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_HIDDEN").FirstOrDefault().Value = value ? "True" : "False";
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        /// <summary>
        /// Cache behind GUID. It stays null until a read finds a value, so while the row is empty
        /// or missing, every read queries the database again.
        /// </summary>
        private static string _guid = null;
        public static string GUID
        {
            get
            {
                if (_guid == null)
                {
                    using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                    {
                        _guid = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_GUID").Select(c => c.Value).FirstOrDefault();
                    }
                }
                return _guid;
            }
            set
            {
                // Skips the database write when the new value equals the cached one, so assigning
                // the current GUID costs no round trip.
                if (_guid != value)
                {
                    using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                    {
                        pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_GUID").FirstOrDefault().Value = value;
                        pelviriaEntities.SaveChanges();
                    }
                    // The cache is updated only after SaveChanges returns, so a failed save leaves
                    // the previous cached value in place.
                    _guid = value;
                }
            }
        }

        /// <summary>
        /// Kept as text. SetCreationDate writes it with the invariant culture, so it reads the same
        /// on machines with different regional settings.
        /// </summary>
        public static string DateFirstRun
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_FIRST_RUN_DATE").Select(c => c.Value).FirstOrDefault();
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_FIRST_RUN_DATE").FirstOrDefault().Value = value.ToString();
                    pelviriaEntities.SaveChanges();
                }
            }
        }
        public static string RootPath
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_ROOT_PATH").Select(c => c.Value).FirstOrDefault();
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_ROOT_PATH").FirstOrDefault().Value = value.ToString();
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        public static int DiscoveryListenerStartPort
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    // Convert.ToInt32 turns a missing row (null) into 0 and throws FormatException
                    // on non-numeric text. The setter stores the decimal text of the int. The
                    // other port and interval properties below follow the same pattern.
                    var dbValue = Convert.ToInt32(pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_DISCOVERY_LISTENER_START_PORT").Select(c => c.Value).FirstOrDefault());
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_DISCOVERY_LISTENER_START_PORT").FirstOrDefault().Value = value.ToString();
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        public static int DiscoveryListenerEndPort
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = Convert.ToInt32(pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_DISCOVERY_LISTENER_END_PORT").Select(c => c.Value).FirstOrDefault());
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_DISCOVERY_LISTENER_END_PORT").FirstOrDefault().Value = value.ToString();
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        public static int PublicIPPort
        { 
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = Convert.ToInt32(pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_PUBLIC_IP_PORT").Select(c => c.Value).FirstOrDefault());
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_PUBLIC_IP_PORT").FirstOrDefault().Value = value.ToString();
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        public static string PublicIP
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_PUBLIC_IP").Select(c => c.Value).FirstOrDefault();
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_PUBLIC_IP").FirstOrDefault().Value = value;
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        /// <summary>
        /// DoServerMoveCheck sets this to 0 when it detects that the server has moved.
        /// </summary>
        public static int LocalPreferredIPPort
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = Convert.ToInt32(pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_LOCAL_PREFERRED_IP_PORT").Select(c => c.Value).FirstOrDefault());
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_LOCAL_PREFERRED_IP_PORT").FirstOrDefault().Value = value.ToString();
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        public static int CloudDiscoveryServerRegistrationInterval
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = Convert.ToInt32(pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_CLOUD_REGISTRATION_INTERVAL").Select(c => c.Value).FirstOrDefault());
                    return dbValue;
                }
            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Config.Where(c => c.Mnemonic == "SYS_SRV_CLOUD_REGISTRATION_INTERVAL").FirstOrDefault().Value = value.ToString();
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        /// <summary>
        /// Reads the Users row whose UserId is -1 rather than a Config row. CheckSystemUserPassword
        /// fills it with a hash when it is null, and the setter needs that user row to exist.
        /// </summary>
        public static string SystemUserPassword
        {
            get
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    var dbValue = pelviriaEntities.Users.Where(u => u.UserId == -1).Select(u => u.Password).FirstOrDefault();
                    return dbValue;
                }

            }
            set
            {
                using (PelviriaEntities pelviriaEntities = new PelviriaEntities())
                {
                    pelviriaEntities.Users.Where(u => u.UserId == -1).FirstOrDefault().Password = value;
                    pelviriaEntities.SaveChanges();
                }
            }
        }

        public static readonly string WebGetPrivateKey = "WEB_GET_PRIVATE_KEY_PLACEHOLDER";

        //Server status
        public static IXTETOR.Server.Statuses Status { get; set; }
                
        //Validation and configuration checking methods follow...
        public static void CheckConfiguration()
        {
            // Reset to Unknown at the start of each run, so only DoServerMoveCheck (DatabaseMoved)
            // or the final step (Healthy) decides the outcome.
            Status = IXTETOR.Server.Statuses.Unknown;
            Log.WriteLine("Starting server configuration checks...");
            Migrations.DatabaseMigrator dbMigrator = new Migrations.DatabaseMigrator();
            //Is the server upgraded from v3?
            if (dbMigrator.IsUpgradedFromV3)
            {
                Log.WriteLine("Upgraded from Pelviria V3 - doing post upgrade initialisation.");
                // Overwriting ServerName with the current machine name makes the name half of
                // DoServerMoveCheck pass for an upgraded server. The root path is still compared.
                ServerName = Environment.MachineName;
                var regs = new Pelviria.Installation.Registrations();
                CompanyDescription = regs.GetServerCompanyDescriptionByPath(AppDomain.CurrentDomain.BaseDirectory);
                CompanyName = regs.GetServerCompanyNameByPath(AppDomain.CurrentDomain.BaseDirectory);
            }
            // Order matters here. CheckGUID must run before CheckSystemUserPassword, which uses
            // GUID. ServerNameCheck and RootPathCheck fill empty values with the current machine
            // name and service path, so a first run always passes the move check.
            SetCreationDate();
            CheckGUID();
            ServerNameCheck();
            RootPathCheck();
            CheckSystemUserPassword();
            
            // Company, registration and license steps run only when the server has not moved. A
            // moved server skips them and keeps the DatabaseMoved status.
            if (DoServerMoveCheck())
            {
                EnsureCompanyNamePresent();
                RegisterServerInstallation();
                Log.WriteLine("Checking RenvaTra License status...");
                DoILSLicenseCheck();
            }
            // Only a status still at Unknown becomes Healthy, so a DatabaseMoved status set
            // earlier in the run is kept.
            if (Status == IXTETOR.Server.Statuses.Unknown)
                Status = IXTETOR.Server.Statuses.Healthy;
        }

        


        public static void DoILSLicenseCheck()
        {
            // Captured so that the warnings below are logged only when the status changes, not on
            // every call to this method.
            var previousStatus = Program.ILSLicenseStatus;

            //Do License activation checks - loads license info from ILSLicense table, or copies from registry is in registry but not database.
            if (Licensing.InfralutionLicensing.IsLicenseActivated() || Licensing.InfralutionLicensing.IsWithinTrialPeriod())
            {
                // Valid if the license is activated or the trial is still running; anything else
                // counts as TrialExpired.
                Program.ILSLicenseStatus = Program.LicenseStatuses.Valid;
            }
            else
            {
                Program.ILSLicenseStatus = Program.LicenseStatuses.TrialExpired;
            }

            if (Program.ILSLicenseStatus != Program.LicenseStatuses.Valid)
            {
                if (previousStatus != Program.ILSLicenseStatus)
                {
                    RenvaTra.Log.WriteLine("RenvaTra License trial expired or no RenvaTra license installed. You will need to install a valid RenvaTra license using the RenvaTra Manager application before you can use this server. You can purchase an RenvaTra V4 license from http://www.softwarevendor.example");
                }
            }
            
            //Check for duplicate ServerId - set by clone of existing server
            string licenseKey = Licensing.InfralutionLicensing.LicenseKey();
            // With a key, this installation's registry entry is tagged with the key, and then the
            // entries carrying that id are counted. For example, two server folders registered
            // with the same key give a count of 2, so the status becomes Duplicate and overrides
            // Valid or TrialExpired.
            if (licenseKey != null)
            {
                string serverPath = AppDomain.CurrentDomain.BaseDirectory;
                var regs = GetRegistrations(serverPath);
                // Must run before GetServerIdCount so that this server's own entry is included in
                // the count.
                regs.SetServerIdByPath(serverPath,licenseKey);
                if (regs.GetServerIdCount(licenseKey) > 1)
                {
                    Program.ILSLicenseStatus = Program.LicenseStatuses.Duplicate;
                    if (previousStatus != Program.ILSLicenseStatus)
                    {
                        Log.WriteLine("The License for this server has been used on another server on this computer. You will need to install a valid and unique RenvaTra license using the RenvaTra Manager application before you can use this server. You can purchase an RenvaTra V4 license from http://www.softwarevendor.example");
                        return; //stop processing
                    }
                }
            }
            else
            {
                //When a server is first installed it has no entry in registry or license table.  The license must be provided by an admin user and then entered via EMG into the settings for this server and saved.
                //this then stores the license key in the registry which is then copied into the license table when loaded by ILSLicensing.IsLicenseActivated()
                //as there is no license key for this server, then we have to use the server's GUID, as this is the only way we can see if the server has been cloned (which copies registry to a new entry with the new guid)
                string serverPath = AppDomain.CurrentDomain.BaseDirectory;
                var regs = GetRegistrations(serverPath);
                // With no key, the GUID is stored as the server id instead, and the status set
                // above is left as it is.
                regs.SetServerIdByPath(serverPath, GUID);
            }
        }

        /// <summary>
        /// Returns the Registrations object, not the entry. The lookup only confirms that this path
        /// is registered, and it throws when the path is not, so callers never go on with an
        /// unregistered server.
        /// </summary>
        private static Pelviria.Installation.Registrations GetRegistrations(string serverPath)
        {
            var regs = new Pelviria.Installation.Registrations();
            var entry = regs.GetRegistrationByPath(serverPath);
            if (entry == null)
            {
                Log.WriteLine("Server not registered in registry. Server installation is corrupt, please re-install the server using Pelviria Setup and restore the database from a backup.");
                throw new Exception("Server Installation is Corrupt.");
            }

            return regs;
        }

        /// <summary>
        /// Runs only when the stored company name is null, empty or whitespace. In that case both
        /// the name and the description are copied from this path's registration, replacing any
        /// stored description. If the path has no registration, it throws.
        /// </summary>
        private static void EnsureCompanyNamePresent()
        {
            Log.WriteLine("Checking company name has been initialised.");
            if (String.IsNullOrWhiteSpace(CompanyName))
            {
                Log.WriteLine("Doing first time initialisation of company name and description.");

                var serverPath = AppDomain.CurrentDomain.BaseDirectory;
                Log.WriteLine("Using server base directory: " + serverPath);
  
                var regs = new Pelviria.Installation.Registrations();
                var entry = regs.GetRegistrationByPath(serverPath);
                if (entry == null)
                {
                    Log.WriteLine("Company name has not been initialised in database, and server not registered in registry. Server installation is corrupt, please re-install the server using Pelviria Setup and restore the database from a backup.");
                    throw new Exception("Server Installation is Corrupt.");
                }

                CompanyName = regs.GetServerCompanyNameByPath(serverPath);
                CompanyDescription = regs.GetServerCompanyDescriptionByPath(serverPath);
            }
            
            // Each of these reads is its own database query.
            Log.WriteLine($"Company Name: {CompanyName}");
            Log.WriteLine($"Company Description: {CompanyDescription}");

        }

        /// <summary>
        /// Adds registration data for this path with the product type and a derived version. It
        /// then writes the current company name and description to that registration. It runs after
        /// EnsureCompanyNamePresent, so the name it writes has already been filled in.
        /// </summary>
        private static void RegisterServerInstallation()
        {
            Log.WriteLine("Checking server installation registration...");
            var serverPath = AppDomain.CurrentDomain.BaseDirectory;

            var regs = new Pelviria.Installation.Registrations();
            var data = new Pelviria.Installation.RegistrationData();
            data.Path = serverPath;
            data.ProductType = Pelviria.Installation.RegistrationData.ProductTypes.RenvaTra;

            var resourceSet = Properties.Resources.ResourceManager.GetResourceSet(System.Globalization.CultureInfo.CurrentUICulture, true, true);
            string serverAssemblyVersion = Version_Control.VersionControl.ServerAssemblyVersionString();
            // The version is worked out from the assembly version string together with the
            // resource set for the current UI culture. The set is loaded with createIfNotExists
            // and tryParents both true.
            data.Version = IXTETOR.VersionControl.GetCompatibleVersion(serverAssemblyVersion,resourceSet);
            Log.WriteLine("Pelviria installation version: " + data.Version);
            Log.WriteLine("RenvaTra internal version: " + serverAssemblyVersion);
            regs.AddRegistrationData(data);

            regs.SetServerCompanyNameByPath(serverPath, CompanyName);
            regs.SetServerCompanyDescriptionByPath(serverPath, CompanyDescription);
        }

        /// <summary>
        /// Only a null password is regenerated; an empty string is kept as it is. A new password is
        /// the hash of a fresh random GUID string stored on user -1. The stored hash is then passed
        /// to the connector under "system", together with a value that IXTETOR.Licensing derives
        /// from the server GUID.
        /// </summary>
        private static void CheckSystemUserPassword()
        {
            if (SystemUserPassword == null)
                SystemUserPassword = IXTETOR.Users.MakeHash(Guid.NewGuid().ToString());

            IXTETOR.RenvaTraConnector.SetCredentials("system", SystemUserPassword, IXTETOR.Licensing.GetServerGuidMiddleCharacters(GUID));
        }
        
        /// <summary>
        /// A missing GUID is generated and saved on first startup. In both branches the final value
        /// is copied to Program.Guid, which later code reads.
        /// </summary>
        private static void CheckGUID()
        {
            if (String.IsNullOrEmpty(GUID))
            {
                GUID = Guid.NewGuid().ToString();
                Log.WriteLine("First time server startup detected, generated new GUID for server instance: " + GUID);
            }
            else
                Log.WriteLine("Server GUID exists OK - GUID for server instance:" + GUID);

            Program.Guid = GUID;
        }
      
        /// <summary>
        /// Only an empty root path is set to Program.ServicePath. An existing value is kept even
        /// when it differs, and that is what lets DoServerMoveCheck notice a moved folder.
        /// Exceptions are logged and rethrown, which stops CheckConfiguration.
        /// </summary>
        private static void RootPathCheck()
        {
            try
            {
                if (String.IsNullOrEmpty(RootPath))
                {
                    Log.WriteLine("Root path set to:" + Program.ServicePath);
                    RootPath = Program.ServicePath;
                }
                
            }
            catch(Exception ex)
            {
                Log.WriteLine("Configuration.RootPathCheck() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));
                throw;
            }
        }

        /// <summary>
        /// Records the first-run time once, because an existing value is never overwritten. Like
        /// the other checks, it logs exceptions and rethrows them.
        /// </summary>
        private static void SetCreationDate()
        {
            try
            {
                if (String.IsNullOrEmpty(DateFirstRun))
                {
                    DateFirstRun = DateTime.Now.ToString(CultureInfo.InvariantCulture);
                }

            }
            catch(Exception ex)
            {
                Log.WriteLine("Configuration.SetCreationDate() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));
                throw;
            }
        }

        /// <summary>
        /// Fills an empty server name with the current machine name. A stored name that differs is
        /// left for DoServerMoveCheck to compare.
        /// </summary>
        private static void ServerNameCheck()
        {
            try
            {
                if (String.IsNullOrEmpty(ServerName))
                {
                    ServerName = Environment.MachineName;
                }
                
            }
            catch(Exception ex)
            {
                Log.WriteLine("Configuration.ServerNameCheck() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));
                throw;
            }
        }
        
        /// <summary>
        /// Returns false and de-authorises the server when either the machine name or the service
        /// path differs from the stored value. For example, with a stored ServerName of "A" while
        /// running on "B", the status becomes DatabaseMoved, cloud and local authorisation go off,
        /// Hidden is turned on and the preferred port becomes 0. The stored name and path are not
        /// updated here, so later startups keep failing this check unless those values change
        /// elsewhere.
        /// </summary>
        private static bool DoServerMoveCheck()
        {
            try
            {
                Log.WriteLine("Doing server move checks...");
                Log.WriteLine($"Current Machine Name:{Environment.MachineName} Original Machine Name:{ServerName}");
                Log.WriteLine($"Current Root Path:{Program.ServicePath} Original Root Path:{RootPath}");
                //if machine name changed, or root path changed
                if ((Environment.MachineName != ServerName) || (Program.ServicePath != RootPath))
                {
                    Status = IXTETOR.Server.Statuses.DatabaseMoved;
                    Log.WriteLine("Detected that server has been moved, de-authorising server.");
                    // Setting AuthorisedCloud to false also disposes and clears any running cloud
                    // registrar through its setter.
                    AuthorisedCloud = false;
                    AuthorisedLocal = false;
                    Hidden = true;
                    LocalPreferredIPPort = 0;
                    Log.WriteLine("Server move checks FAILED");
                    Log.WriteLine("This server has been moved to a different computer or folder and is therefore no longer authorised to serve Pelviria clients, and must be re-authorised via the Pelviria Connection Manager (ECM) using an Pelviria Client before it can start serving clients again.");
                    return false;
                }
                else
                {
                    Log.WriteLine("Server move checks passed OK");
                    return true;
                }
            }
            catch (Exception ex)
            {
                Log.WriteLine("Configuration.DoServerMoveCheck() - EXCEPTION: " + IXTETOR.Exceptions.ToString(ex));
                throw;
            }
        }        
    }
}
