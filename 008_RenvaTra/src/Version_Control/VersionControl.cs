/*
 * Builds a version string from the executing assembly's version: always major.minor, plus the
 * build when positive, never the revision.
 */
using System;
using System.Reflection;
namespace RenvaTra.Version_Control
{
    public static class VersionControl
    {
        public static String ServerAssemblyVersionString()
        {
            var version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version;
            String versionString = version.Major + "." + version.Minor;

            // Only add build number if it is not zero
            if (version.Build > 0)
                versionString += "." + version.Build;

            return versionString;
        }
    }



}
