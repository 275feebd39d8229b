/*
 * Reads the permission mnemonics linked to a user and checks one of them by exact string match.
 * UserHasPermission loads the user's full list on every call, through GetPermissions.
 */
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IXTETOR.DAL
{
    public class PermissionsDynamic : DalBase, IPermissionsDynamic
    {
        #region Methods
        public List<string> GetPermissions(int userId)
        {
            try
            {
                // Permissions are filtered on the service side, then materialised, and only then
                // projected to their Mnemonic strings in memory.
                var result = Ctx.Permissions.Where(p => p.Users.Any(u => u.UserId == userId)).ToList().Select(x => x.Mnemonic).ToList();
                return result;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public bool UserHasPermission(int userId, string permissionMnemonic)
        {
            var permissions = GetPermissions(userId);
            if (!permissions.Any())
                return false;
            // The comparison is ordinal and case-sensitive, so a mnemonic that differs only in
            // case does not match.
            return permissions.Any(x => x == permissionMnemonic);
        }
        #endregion
    }
}
