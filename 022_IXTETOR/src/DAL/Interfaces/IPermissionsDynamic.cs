/*
 * Contract for reading a user's permission mnemonics and for checking a single one.
 */
using System.Collections.Generic;


namespace IXTETOR.DAL.Interfaces
{
    public interface IPermissionsDynamic
    {
        List<string> GetPermissions(int userId);
        bool UserHasPermission(int userId, string permissionMnemonic);
    }
}
