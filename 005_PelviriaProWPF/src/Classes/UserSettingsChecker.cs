/*
 * Detects a corrupt user settings file by forcing a settings read. If the configuration system
 * rejects the file, the user is told, the file is deleted and the process ends, so the next start
 * does not read the corrupt file.
 */
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows;

namespace Pelviria.Pro.WPF.Classes
{
    /// <summary>
    /// Class to handle setting file corruption errors
    /// SO: http://stackoverflow.com/questions/2919418/net-user-setting-file-corruption-kills-my-wpf-application-on-start-up
    /// </summary>
    public class UserSettingsChecker
    {
        //
        // ...Public Methods...
        //

        public void CheckUserSettings()
        {
            try
            {
                // Reading any setting loads the file; the comparison and Sleep(0) only give the
                // read a statement to sit in.
                if (Properties.Settings.Default.ClientDiscoveryEndIPPort > 0)
                {
                    Thread.Sleep(0);
                }
            }
            catch(ConfigurationErrorsException ex)
            {
                // The file name comes from the inner exception, which is expected to be a
                // ConfigurationErrorsException that names the settings file.
                var filename = ((ConfigurationErrorsException)ex.InnerException).Filename;

                MessageBox.Show("" +
                                "Pelviria Pro has detected that your user settings file has become corrupted.\n\n" +
                                "This may be due to a power loss or improper exiting of the program. Pelviria Pro must reset your user settings in order to continue.\n\n" +
                                "You will not lose any data, this will only affect minor things like the last saved positions of windows etc...\n\n" +
                                "When you click OK Pelviria Pro will repair your user settings and will exit.",
                                "Corrupt user settings", MessageBoxButton.OK, MessageBoxImage.Hand);

                File.Delete(filename);
                Process.GetCurrentProcess().Kill();
            }
        }
    }
}
