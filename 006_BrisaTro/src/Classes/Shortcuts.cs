/*
 * Creates a desktop .lnk shortcut, named after the given title, that points at an executable. It
 * does this through a late-bound COM shell object on a worker thread.
 */
using System;
using System.Threading.Tasks;
using System.Runtime.InteropServices;
using IWshRuntimeLibrary;

namespace BrisaTro.Classes
{
    public class Shortcuts
    {
        public async Task CreateDesktopShortcut(string executablePath, string title, string description)
        {
            await Task.Run(() =>
            {
                // Held as object because SpecialFolders.Item takes its argument by ref. The
                // desktop folder it returns then gets "\<title>.lnk" appended.
                object shDesktop = "Desktop";
                dynamic ws = Activator.CreateInstance(Marshal.GetTypeFromCLSID(new Guid("72C24DD5-D70A-438B-8A42-98424B88AFB8")));
                string shortcutAddress = (string)ws.SpecialFolders.Item(ref shDesktop) + $"\\{title}.lnk";
                IWshShortcut shortcut = (IWshShortcut)ws.CreateShortcut(shortcutAddress);

                shortcut.Description = description;
                shortcut.TargetPath = executablePath;
                shortcut.Save();
            });
        }
    }
}
