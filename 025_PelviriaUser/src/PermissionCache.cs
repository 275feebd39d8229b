using System.Collections.Generic;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.User
{
    /// <summary>
    /// Holds one user's granted mnemonics, loaded on first use and never refreshed.
    /// </summary>
    public class PermissionCache : IPermissionCache
    {
        private readonly IPermissionsDynamic _permissionsDynamic;
        private List<string> _permissionCache;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="permissionsDynamic"></param>
        public PermissionCache(IPermissionsDynamic permissionsDynamic)
        {
            _permissionsDynamic = permissionsDynamic;
        }

        /// <summary>
        /// Initialises the Cache from the database.
        /// </summary>
        /// <param name="userId">The id of the System User</param>
        void LoadPermissions(int userId)
        {            
            // Replaces the list rather than appending, so a reload never duplicates entries.
            _permissionCache = new List<string>();
            _permissionCache.AddRange(_permissionsDynamic.GetPermissions(userId));
        }

        /// <summary>
        /// Checks to see if the current user has been granted the right mnemonic.
        /// </summary>
        /// <param name="mnemonic">the string mnemonic for the permission to check</param>
        /// <param name="userId">the id of the user </param>
        /// <returns>true if the user is a been granted the permission; false otherwise</returns>
        public bool HasPermission(int userId, string mnemonic)
        {
            // The first caller's userId decides which permissions are cached; later calls with
            // another id still read the same list.
            if (_permissionCache == null)
            {
                LoadPermissions(userId);
            }

            // Matching is exact and case-sensitive, unlike dialogue names.
            return _permissionCache.Contains(mnemonic);
        }
    }
}
