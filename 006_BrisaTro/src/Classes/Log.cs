/*
 * Appends timestamped messages to PelviriaV4Setup.log in the user temp folder and echoes them to
 * the console. A static lock serialises writers, and any failure is printed and sent to
 * App.Telemetry instead of being thrown.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace BrisaTro.Classes
{
    public static class Log
    {
        static readonly object lockThis = new object();

        public static void WriteLine(string Msg)
        {
            try
            {
                lock (lockThis)
                {
                    var msg = DateTime.Now.ToString() + " " + Msg;

                    string path = System.IO.Path.GetTempPath();
                    if (!Directory.Exists(path))
                        Directory.CreateDirectory(path);

                    if (!File.Exists(path + @"\PelviriaV4Setup.log"))
                        File.Create(path + @"\PelviriaV4Setup.log").Close();

                    // Reads and rewrites the whole file on every call. Once the file holds 10,000
                    // lines, the oldest is dropped before appending (10,000 to 9,999 to 10,000),
                    // so the count stays at that cap.
                    List<string> lines = File.ReadLines(path + @"\PelviriaV4Setup.log").ToList();

                    // keep at most 10,000 rows of logging
                    if (lines.Count() >= 10000)
                        lines = lines.Skip(1).ToList();

                    lines.Add(msg);
                    File.WriteAllLines(path + @"\PelviriaV4Setup.log", lines);

                    Console.WriteLine(msg);
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);

                // track exception using app insights
                App.Telemetry.TrackException(ex);
            }
        }
    }
}
