/*
 * Writes embedded resources to disk as raw bytes, text or a saved image. Each method concatenates
 * folder and name, so folders must end with a backslash, and existing files are overwritten.
 */
using System.Drawing;
using System.IO;


namespace BrisaTro.Classes
{
    public class ResourceExtractor
    {
        public Environment Environment { get; set; }

        public ResourceExtractor()
        {
            Environment = new Environment();
        }

        /// <summary>
        /// Writes into the temp subfolder from Environment, which is created on first use, and
        /// returns the full path.
        /// </summary>
        public string ExtractBinaryResourceToTempFolder(byte[] resource, string resourceName)
        {
            var filename = Environment.TempFolderPath() + resourceName;
            File.WriteAllBytes(filename, resource);
            return filename;
        }

        public void ExtractStringResourceToFolder(string resource, string resourceName, string path)
        {
            var filename = path + resourceName;
            File.WriteAllText(filename, resource);
        }

        public void ExtractBinaryResourceToFolder(byte[] resource, string resourceName, string path)
        {
            var filename = path + resourceName;
            File.WriteAllBytes(filename, resource);
        }

        public void ExtractImageResourceToFolder(Image image, string resourceName, string path)
        {
            var filename = path + resourceName;
            image.Save(filename);
        }
    }
}
