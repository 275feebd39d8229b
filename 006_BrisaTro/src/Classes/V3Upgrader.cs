/*
 * Finds this machine's V3 company databases and backs them up before a V4 upgrade. The constructor
 * builds a connection string for the central company list from registry values. GetV3Servers reads
 * that list, keeps rows whose server name starts with this machine's name, and asks each database
 * for its schema version. The public BackupV3Database grants the SQL Server service account write
 * access to a temp backup folder, then runs a SQL Server BACKUP into a time-stamped file there.
 * Database failures during listing become null results or status text, while registry and backup
 * failures are logged and rethrown.
 */
using IWshRuntimeLibrary;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Security.AccessControl;
using System.Windows;

namespace BrisaTro.Classes
{
    /// <summary>
    /// Keeps the metabase connection string, set once by the constructor, and uses it to build
    /// per-company connection strings on demand.
    /// </summary>
    public class V3Upgrader
    {
        #region Constants

        /// <summary>
        /// Display text put into SchemaVersion when the version query returns null, whether because
        /// the connection failed or no config row was found.
        /// </summary>
        public static readonly string DATABASE_OFFLINE_MESSAGE = "Could not connect to database!";
        public static readonly string DATABASE_OK_TO_UPGRADE_MESSAGE = "Database version 3.85 (OK to upgrade to V4).";

        #endregion
        #region Public Properties

        /// <summary>
        /// One company row from the metabase plus a display status; the credentials are copied as
        /// plain text from the metabase columns.
        /// </summary>
        public class V3Server
        {
            public string CompanyName { get; set; }
            public string DatabaseServerName { get; set; }
            public string DatabaseName { get; set; }
            public string DatabaseUsername { get; set; }
            public string DatabasePassword { get; set; }
            /// <summary>
            /// Holds one of three status texts chosen in GetV3Servers, not the raw version number.
            /// </summary>
            public string SchemaVersion { get; set; }
        }

        public string V3MetabaseConnectionString { get; set; }

        #endregion
        #region Public Methods

        /// <summary>
        /// Any registry failure is rethrown by GetV3MetabaseConnectionString, so constructing the
        /// upgrader throws; a missing key instead leaves the connection string null.
        /// </summary>
        public V3Upgrader()
        {
            V3MetabaseConnectionString = GetV3MetabaseConnectionString();
            // The password is masked before logging so credentials from the registry are not
            // written to the log.
            Log.WriteLine($"V3Upgrader.V3Upgrader() - V3MetabaseConnectionString: {MaskPassword(V3MetabaseConnectionString)}");
        }

        /// <summary>
        /// Returns null when the registry key was missing or the metabase query raised a
        /// SqlException. Returns an empty list when rows exist but none belong to this machine.
        /// </summary>
        public List<V3Server> GetV3Servers()
        {
            if (V3MetabaseConnectionString == null)
            {
                return null;
            }

            string sqlStatement = "SELECT * FROM Companies";

            try
            {
                using (var sqlConnection = new SqlConnection(V3MetabaseConnectionString))
                {
                    sqlConnection.Open();

                    using (var sqlCommand = new SqlCommand(sqlStatement, sqlConnection))
                    {
                        using (var sqlDataReader = sqlCommand.ExecuteReader())
                        {
                            List<V3Server> v3Servers = null;

                            // Each company row opens its own second connection through
                            // GetSchemaFromDatabase while this reader stays open.
                            while (sqlDataReader.Read())
                            {
                                // The list is created on the first row read, before the machine
                                // filter, so a non-empty table with no matching rows gives an
                                // empty list, not null.
                                if (v3Servers == null)
                                {
                                    v3Servers = new List<V3Server>();
                                }

                                // Case-insensitive prefix match: a DBServerName of "HOST\INSTANCE"
                                // is kept when the machine name is "host".
                                if (sqlDataReader["DBServerName"].ToString().ToLower().StartsWith(System.Environment.MachineName.ToLower()) == false)
                                {
                                    continue;
                                }

                                V3Server v3Server = new V3Server
                                {
                                    CompanyName = sqlDataReader["CompanyName"].ToString(),
                                    DatabaseName = sqlDataReader["DBDatabaseName"].ToString(),
                                    DatabasePassword = sqlDataReader["DBPassword"].ToString(),
                                    DatabaseServerName = sqlDataReader["DBServerName"].ToString(),
                                    DatabaseUsername = sqlDataReader["DBUsername"].ToString(),
                                };

                                string schemaVersion = GetSchemaFromDatabase(v3Server);

                                if (schemaVersion == null)
                                {
                                    v3Server.SchemaVersion = DATABASE_OFFLINE_MESSAGE;
                                }
                                else if (schemaVersion == "3.85")
                                {
                                    v3Server.SchemaVersion = DATABASE_OK_TO_UPGRADE_MESSAGE;
                                }
                                else
                                {
                                    v3Server.SchemaVersion = $"Database version {schemaVersion} (requires upgrade to V3.85).";
                                }

                                v3Servers.Add(v3Server);
                            }

                            return v3Servers;
                        }
                    }
                }
            }
            catch (SqlException exception)
            {
                Log.WriteLine($"V3Upgrader.GetV3Servers() - Could not get list of V3 database servers from MetaBase, this  is usually caused by the Pelviria v3 SQL Server service being in a stopped state." + System.Environment.NewLine + System.Environment.NewLine + $"Exception: {exception.ToString()}");

                return null;
            }
        }

        private string GetSchemaFromDatabase(V3Server v3Server)
        {
            try
            {
                using (var sqlConnection = new SqlConnection(GetV3DatabaseConnectionString(v3Server)))
                {
                    sqlConnection.Open();

                    // ExecuteScalar returns null when no config row matches, and the ?. passes
                    // that null on, so a missing row looks the same as an offline database to the
                    // caller.
                    return new SqlCommand("SELECT Value FROM Config WHERE Mnemonic = 'SYS_DB_SCHEMA_VERSION'", sqlConnection).ExecuteScalar()?.ToString();
                }
            }
            catch (Exception exception)
            {
                Log.WriteLine($"V3Upgrader.GetSchemaFromDatabase() - Exception: {exception.ToString()}");
                App.Telemetry.TrackException(exception);

                return null;
            }
        }

        /// <summary>
        /// Opens the key read-only. Values that are absent come through as null objects and
        /// interpolate as empty text, giving for example "User ID=;".
        /// </summary>
        private string GetV3MetabaseConnectionString()
        {
            try
            {
                var key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"Software\Pelviria\V3.x\", false);

                if (key == null)
                {
                    return null;
                }

                object serverName = key.GetValue("ServerName");
                object username = key.GetValue("Username");
                object password = key.GetValue("Password");

                return $@"Data Source={serverName};" +
                    $@"Initial Catalog=PelviriaMetabase; " +
                    $@"Persist Security Info=True;User ID={username}; " +
                    $@"Password={password}";
            }
            catch (Exception exception)
            {
                Log.WriteLine($"V3Upgrader.GetV3MetabaseConnectionString() - Exception: {exception.ToString()}");
                App.Telemetry.TrackException(exception);

                throw;
            }
        }

        /// <summary>
        /// Parsing with SqlConnectionStringBuilder lets the password be replaced wherever it sits;
        /// a string the builder rejects is logged as fixed placeholder text instead of raw.
        /// </summary>
        private static string MaskPassword(string connectionString)
        {
            if (connectionString == null)
            {
                return null;
            }

            try
            {
                var builder = new SqlConnectionStringBuilder(connectionString);

                if (!string.IsNullOrEmpty(builder.Password))
                {
                    builder.Password = "*****";
                }

                return builder.ConnectionString;
            }
            catch (Exception)
            {
                return "(connection string not shown)";
            }
        }

        private string GetV3DatabaseConnectionString(V3Server v3Server)
        {
            return $@"Data Source={v3Server.DatabaseServerName}; " +
                $@"Initial Catalog={v3Server.DatabaseName}; " +
                $@"Persist Security Info=True;User ID={v3Server.DatabaseUsername}; " +
                $@"Password={v3Server.DatabasePassword}";
        }

        /// <summary>
        /// Same credentials as GetV3DatabaseConnectionString but with the master catalog, for
        /// statements that must not run inside the company database.
        /// </summary>
        private string GetV3DatabaseMasterConnectionString(V3Server v3Server)
        {
            return $@"Data Source={v3Server.DatabaseServerName}; " +
                $@"Initial Catalog=master; " +
                $@"Persist Security Info=True;User ID={v3Server.DatabaseUsername}; " +
                $@"Password={v3Server.DatabasePassword}";
        }

        /// <summary>
        /// The result ignores the argument, which is why AllowSQLAccessTempFolder can pass null.
        /// The path ends in a separator so a file name can be appended by plain concatenation.
        /// </summary>
        private string GetV3DatabaseBackupDirectory(V3Server v3Server)
        {
            return Path.Combine(Path.GetTempPath(), @"Pelviria\Backup\");
        }

        /// <summary>
        /// Connects to the company database itself and lets BACKUP name it through a parameter;
        /// errors are logged and rethrown to the public overload.
        /// </summary>
        private void BackupV3Database(V3Server v3Server, string backupPathAndFileName)
        {
            try
            {
                using (var sqlConnection = new SqlConnection(GetV3DatabaseConnectionString(v3Server)))
                {
                    sqlConnection.Open();
                    // CommandTimeout is in seconds, so 1800 allows thirty minutes. WITH FORMAT
                    // starts a new media set, overwriting any existing backup file at that path.
                    var sqlCommand = new SqlCommand("BACKUP DATABASE @databaseName TO DISK = @backupPathAndFileName WITH FORMAT", sqlConnection) { CommandTimeout = 1800 };
                    sqlCommand.Parameters.AddWithValue("@databaseName", v3Server.DatabaseName);
                    sqlCommand.Parameters.AddWithValue("@backupPathAndFileName", backupPathAndFileName);
                    sqlCommand.ExecuteNonQuery();
                }
            }
            catch (Exception exception)
            {
                Log.WriteLine($"V3Upgrader.BackupV3Database() - Exception: {exception.ToString()}");
                App.Telemetry.TrackException(exception);

                throw;
            }
        }

        /// <summary>
        /// Returns the full path of the written .bak file so the caller can show or keep it.
        /// </summary>
        public string BackupV3Database(V3Server v3Server)
        {
            // Runs first because the SQL Server service, not this process, writes the file into
            // this user's temp folder; if granting fails, the backup is still attempted.
            AllowSQLAccessTempFolder();

            string backupPathAndFileName = GetV3DatabaseBackupDirectory(v3Server);

            if (!Directory.Exists(backupPathAndFileName))
            {
                Directory.CreateDirectory(backupPathAndFileName);
            }

            // Date parts are not zero-padded, so month 3, day 5, hour 9 give "-3-5 9-" in the
            // name.
            backupPathAndFileName = backupPathAndFileName + @"V3 Upgrade to V4 Backup " + DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day + " " + DateTime.Now.Hour + "-" + DateTime.Now.Minute + "-" + DateTime.Now.Second + ".bak";

            BackupV3Database(v3Server, backupPathAndFileName);

            return backupPathAndFileName;
        }

        /// <summary>
        /// Never throws: any failure, including the service account not existing, is logged and
        /// reported to telemetry only.
        /// </summary>
        private void AllowSQLAccessTempFolder()
        {
            try
            {
                // Allow SQL Server write permissions to the backup folder under the temp folder.
                Log.WriteLine($"V3Upgrader.AllowSQLAccessTempFolder() - Attempting to set temp folder permissions.");

                // CreateDirectory returns the existing folder when it is already there, so this is
                // safe to repeat before every backup.
                DirectoryInfo directoryInfo = Directory.CreateDirectory(GetV3DatabaseBackupDirectory(null));
                DirectorySecurity directorySecurity = directoryInfo.GetAccessControl(AccessControlSections.Access);
                // The rule is added to the backup folder only and is inherited by its files and
                // subfolders. It is not removed afterwards.
                directorySecurity.AddAccessRule(new FileSystemAccessRule(@"NT Service\MSSQL$PELVIRIA", FileSystemRights.Modify, InheritanceFlags.ObjectInherit | InheritanceFlags.ContainerInherit, PropagationFlags.None, AccessControlType.Allow));
                directoryInfo.SetAccessControl(directorySecurity);

                Log.WriteLine("V3Upgrader.AllowSQLAccessTempFolder() - Temp folder permissions for NT Service\\MSSQL$PELVIRIA set Ok.");
            }
            catch (Exception exception)
            {
                Log.WriteLine($"V3Upgrader.AllowSQLAccessTempFolder() - Could not grant access for NT Service\\MSSQL$PELVIRIA to access temp folder. NOTE: This does not necessarily indicate a problem, the specified account may not exist in which case you can ignore this message.");
                App.Telemetry.TrackException(exception);
            }
        }

        #endregion
    }
}
