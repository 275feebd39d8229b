namespace Pelviria.User
{
    /// <summary>
    /// An interface which provides methods to query the Permission Cache.
    /// </summary>
    public interface IPermissionCache
    {
        /// <summary>
        /// Checks the cache to see if a user has a particular permission/mnemonic
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="mnemonic"></param>
        /// <returns>true if the user has been granted permission; false if not.</returns>
        bool HasPermission(int userId, string mnemonic);
    }
}
