/*
 * Writes resources given as bytes, text or an image to a file, overwriting one already there. The
 * folder is either the one the caller passes or the temp folder from the Environment property.
 */
using System.Drawing;
using System.IO;

namespace Pelviria.ClientSetup.Classes
{
    /// <summary>
    /// Writes embedded resources to disk. Folder paths are joined by concatenation, so they must end
    /// with a separator.
    /// </summary>
    public class ResourceExtractor
    {
        /// <summary>
        /// Settable, so the folder used by the temp extract can be swapped.
        /// </summary>
        public Environment Environment { get; set; } = new Environment();

        public string ExtractBinaryResourceToTempFolder(byte[] resource, string resourceName)
        {
            // Callers get back the full path of the written file.
            var filename = Environment.TempFolderPath() + resourceName;
            File.WriteAllBytes(filename, resource);
            return filename;
        }

        public void ExtractStringResourceToFolder(string resource, string resourceName, string path)
        {
            File.WriteAllText(path + resourceName, resource);
        }

        public void ExtractBinaryResourceToFolder(byte[] resource, string resourceName, string path)
        {
            File.WriteAllBytes(path + resourceName, resource);
        }

        public void ExtractImageResourceToFolder(Image image, string resourceName, string path)
        {
            // The format comes from the image itself, not from the extension in the name.
            image.Save(path + resourceName);
        }
    }
}
