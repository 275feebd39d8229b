using System;

namespace Pelviria.ClientSetup.Classes.CommandLine
{
    /// <summary>
    /// The setup program's command line, read once at start-up. "/silent" installs without the
    /// wizard into the default folder; "/path=FOLDER" installs without the wizard into FOLDER.
    /// Arguments are matched ignoring case; unknown ones are ignored.
    /// </summary>
    public class Args
    {
        private static Args _instance;

        public static Args GetInstance()
        {
            return _instance ?? (_instance = new Args());
        }

        public bool Silent { get; private set; }
        public string InstallPath { get; private set; }

        /// <summary>
        /// True when at least one argument was recognised.
        /// </summary>
        public bool ArgsPresent => Silent || !string.IsNullOrWhiteSpace(InstallPath);

        public void ParseArgs(string[] args)
        {
            Silent = false;
            InstallPath = null;
            foreach (var arg in args ?? new string[0])
            {
                if (arg.Equals("/silent", StringComparison.OrdinalIgnoreCase))
                    Silent = true;
                else if (arg.StartsWith("/path=", StringComparison.OrdinalIgnoreCase))
                    InstallPath = arg.Substring("/path=".Length).Trim('"');
            }
        }
    }
}
