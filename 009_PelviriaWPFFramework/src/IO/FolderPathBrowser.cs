/*
 * Shows the Windows Forms folder browser and returns the chosen path after OK, or null for any
 * other result.
 */
using System.Windows.Forms;

namespace Pelviria.WPF.Framework.IO
{
    public class FolderPathBrowser : IFolderPathBrowser
    {
        public string GetFolderPath()
        {
            FolderBrowserDialog fbd = new FolderBrowserDialog();

            DialogResult result = fbd.ShowDialog();

            if (result == DialogResult.OK)
            {
                return fbd.SelectedPath;
            }

            return null;
        }
    }
}
