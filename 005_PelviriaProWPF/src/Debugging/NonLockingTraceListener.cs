/*
 * Trace listener that appends every message to a single file. It opens and closes the file on each
 * write, so the file is held only for the length of one write. A fixed trace prefix is removed
 * from any message that starts with it.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;

namespace Pelviria.Pro.WPF.Debugging
{
    public class NonLockingTraceListener : TraceListener
    {
        private readonly string _filePath;

        public NonLockingTraceListener(string filePath)
        {
            string folder = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
            _filePath = filePath;
        }

        public override void Write(string message)
        {
            WriteToFile(RemoveStandardPrefix(message));
        }

        public override void WriteLine(string message)
        {
            WriteToFile(RemoveStandardPrefix(message) + System.Environment.NewLine);
        }

        private void WriteToFile(string message)
        {
            // FileMode.Append creates the file if it does not exist and places each write at the
            // end; FileShare.Read lets other readers open the file while this write is in
            // progress.
            using (FileStream fileStream = new FileStream(_filePath, FileMode.Append, FileAccess.Write, FileShare.Read))
            {
                using (var streamWriter = new StreamWriter(fileStream))
                {
                    streamWriter.Write(message);
                }
            }
        }

        private string RemoveStandardPrefix(string message)
        {
            // Example: "Debug Information: 0 : Started" becomes "Started"; messages without that
            // exact prefix pass through unchanged.
            if (!message.StartsWith("Debug Information: 0 : "))
                return message;

            return message.Substring("Debug Information: 0 : ".Length);
        }

    }
}
