/*
 * Each call reads the whole log back and appends a time-stamped line. When 10,000 or more lines
 * are held it drops just the oldest one, then rewrites the file and echoes the line to the
 * console. The static lock makes writers in this process take turns.
 */
using System;
using System.IO;
using System.Linq;

namespace Pelviria.ClientSetup.Classes
{
    /// <summary>
    /// Setup log in the user's temp folder, kept to the last 10,000 lines.
    /// </summary>
    public static class Log
    {
        private static readonly object LockThis = new object();

        public static string LogFilePath => Path.Combine(Path.GetTempPath(), "PelviriaClientSetup.log");

        public static void WriteLine(string msg)
        {
            try
            {
                lock (LockThis)
                {
                    var line = DateTime.Now + " " + msg;
                    var lines = File.Exists(LogFilePath) ? File.ReadAllLines(LogFilePath).ToList() : new System.Collections.Generic.List<string>();
                    if (lines.Count >= 10000)
                        lines.RemoveAt(0);
                    lines.Add(line);
                    File.WriteAllLines(LogFilePath, lines);
                    Console.WriteLine(line);
                }
            }
            catch (Exception ex)
            {
                // A failed read or write is reported only on the console, so logging does not
                // throw to its caller.
                Console.WriteLine(ex.Message);
            }
        }
    }
}
