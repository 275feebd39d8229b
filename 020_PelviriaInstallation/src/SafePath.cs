using System.Linq;

namespace Pelviria.Installation
{
    /// <summary>
    /// Checks for Windows install paths, by Windows' rules on whichever system this runs.
    /// </summary>
    public static class SafePath
    {
        private static readonly char[] InvalidNameChars =
            "<>:\"/\\|?*".Concat(Enumerable.Range(0, 32).Select(i => (char)i)).ToArray();

        /// <summary>
        /// Removes the characters Windows forbids in a file or folder name.
        /// </summary>
        public static string StripInvalidChars(string name)
        {
            return new string((name ?? string.Empty).Where(c => !InvalidNameChars.Contains(c)).ToArray());
        }

        /// <summary>
        /// True for a drive-rooted path (e.g. C:\Pelviria\Server\) whose folder names hold no
        /// forbidden character.
        /// </summary>
        public static bool IsValidPathSyntax(string path)
        {
            if (path == null || path.Length < 3 || !char.IsLetter(path[0]) || path[1] != ':' || path[2] != '\\')
                return false;
            return path.Substring(3).Split('\\').All(part => part.IndexOfAny(InvalidNameChars) < 0);
        }
    }
}
