/*
 * Runs maintenance on the Pelviria SQL database through the PelviriaEntities context. Backup makes
 * sure the directory from BackupPath exists, builds a timestamped .bak name in it, issues a
 * parameterised BACKUP DATABASE statement and returns that file name.
 */
using System;

namespace RenvaTra
{
    using System;
    using System.IO;
    using System.Data.Entity;
    using System.Data.SqlClient;
    using Pelviria.Installation;

    /// <summary>
    /// Database maintenance helpers built on the PelviriaEntities connection.
    /// </summary>
    public static class Database
    {
        public static string Backup(string description = "")
        {
            string Path = BackupPath();

            if (!Directory.Exists(Path))
            {
                Directory.CreateDirectory(Path);
                new Permissions().SetDirectoryGroupPermissionWrite(Path, "Users");
            }

            using (var db = new PelviriaEntities())
            {
                // The bracketed name is used only in the media description; the @DBName parameter
                // gets the same path without brackets.
                var DBName = "[" + Program.DatabasePath + @"Data\Pelviria.mdf]";


                // A null description adds nothing to the name; any other value, including the
                // empty default, gains a trailing space before the timestamp.
                if (description != null)
                {
                    description += " ";
                }

                // Timestamp parts are not zero-padded, so month 3 and minute 5 appear as 3 and 5,
                // not 03 and 05.
                var fileName = Path +
                               @"\Pelviria " + description + @"" + DateTime.Now.Year + "-" + DateTime.Now.Month + "-" +
                               DateTime.Now.Day + @" " + DateTime.Now.Hour + "-" + DateTime.Now.Minute + "-" +
                               DateTime.Now.Second + ".bak";

                string BackupQuery =
                    "BACKUP DATABASE @DBName TO DISK=@FileName WITH FORMAT, MEDIANAME='DbBackups', MEDIADESCRIPTION=@MediaDescription;";

                // The 600-second timeout allows for long backups, and DoNotEnsureTransaction is
                // needed because SQL Server rejects BACKUP inside a transaction.
                db.Database.CommandTimeout = 600;
                db.Database.ExecuteSqlCommand(TransactionalBehavior.DoNotEnsureTransaction, BackupQuery,
                    new SqlParameter("@DBName", Program.DatabasePath + @"Data\Pelviria.mdf"),
                    new SqlParameter("@FileName", fileName),
                    new SqlParameter("@MediaDescription", $"Media set for {DBName} database"));
                return fileName;
            }
        }

        public static string ServerName()
        {
            return System.Environment.MachineName;
        }

        public static string BackupPath()
        {
            return Path.GetFullPath(Path.Combine(Program.DatabasePath, "Backups"));
        }
    }
}
