using System.Collections.Generic;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.User
{
    /// <summary>
    /// Holds one user's granted mnemonics, loaded on first use and again when another user asks.
    /// </summary>
    public class PermissionCache : IPermissionCache
    {
        private readonly IPermissionsDynamic _permissionsDynamic;
        private List<string> _permissionCache;
        private int _userId;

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
            _userId = userId;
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
            // Another user (the next one signed in after a logout) gets their own permissions.
            if (_permissionCache == null || userId != _userId)
            {
                LoadPermissions(userId);
            }

            // Matching is exact and case-sensitive, unlike dialogue names.
            return _permissionCache.Contains(mnemonic);
        }
    }
}
