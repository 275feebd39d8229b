/*
 * Abstracts asking the user for a file path, which is returned as a string.
 */
namespace Pelviria.WPF.Framework.IO
{
    public interface IFilePathBrowser
    {
        string GetFilePath();
    }
}
