using System.IO;
using System.Security.AccessControl;

namespace Pelviria.Installation
{
    public class Permissions
    {
        /// <summary>
        /// Lets the named group (e.g. "Users") modify the folder and everything created in it.
        /// </summary>
        public void SetDirectoryGroupPermissionWrite(string path, string groupName)
        {
            var directory = new DirectoryInfo(path);
            var security = directory.GetAccessControl();
            security.AddAccessRule(new FileSystemAccessRule(groupName, FileSystemRights.Modify,
                InheritanceFlags.ContainerInherit | InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow));
            directory.SetAccessControl(security);
        }
    }
}
