using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace RenvaTra
{
    /// <summary>
    /// Keeps one rolling log file under Program.LogPath, capped at Configuration.LOG_MAX_LINE_COUNT
    /// lines.
    /// </summary>
    public static class Log
    {
        /// <summary>
        /// One lock shared by all callers, so concurrent writes cannot read and rewrite the file at
        /// the same time.
        /// </summary>
        private static object lockThis = new object();

        /// <summary>
        /// Writes a message to the log file for the current day.
        /// </summary>
        /// <param name="Msg">The message to be added to the log file.</param>
        public static void WriteLine(string Msg)
        {

            // Logging must never throw back to the caller; any failure is reported elsewhere and
            // then dropped.
            try
            {
                lock (lockThis)
                {
                    //Concatinate the message
                    string OutputMsg = DateTime.Now.ToString() + " " + Msg;
                    //Check the directory
                    //If it doesn't exist then create it
                    if (!Directory.Exists(Program.LogPath))
                    {
                        Directory.CreateDirectory(Program.LogPath);
                    }

                    //Check to ensure that the file exists
                    //If not then create it
                    if (!File.Exists(Program.LogPath + "\\RenvaTra.log"))
                    {
                        File.Create(Program.LogPath + "\\RenvaTra.log").Close();
                    }

                    // The whole file is read and rewritten on every call, so each write costs time
                    // in proportion to the log size.
                    List<string> LogLines = File.ReadLines(Program.LogPath + "\\RenvaTra.log").ToList();

                    // Removes only one line per write, so a file already over the cap stays over
                    // it. For example, with a cap of 1000 and 1000 lines, the oldest line is
                    // dropped and the new one added, leaving 1000.
                    if (LogLines.Count() >= Configuration.LOG_MAX_LINE_COUNT)
                    {
                        //Cut off the top line
                        LogLines = LogLines.Skip(1).ToList();
                    }

                    LogLines.Add(OutputMsg);

                    //Append the line to the log file.
                    File.WriteAllLines(Program.LogPath + "\\RenvaTra.log", LogLines);

                    Console.WriteLine(OutputMsg);
                }
            }
            catch (Exception ex)
            {
                // When running as a service there is no console, so the error goes to the event
                // log instead.
                if (Program.IsService)
                {
                    //We encountered an error while trying to write to file.
                    //Therefore write this error to the Event Log.
                    Program.service.EventLog.WriteEntry(ex.Message, System.Diagnostics.EventLogEntryType.Error);
                }
                else
                {
                    Console.WriteLine(ex.Message);
                }
            }
        }
    }
}
