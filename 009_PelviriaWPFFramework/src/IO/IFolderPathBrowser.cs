/*
 * Abstracts asking for a folder path; FolderPathBrowser returns null when the user cancels.
 */
namespace Pelviria.WPF.Framework.IO
{
    public interface IFolderPathBrowser
    {
        string GetFolderPath();
    }
}
