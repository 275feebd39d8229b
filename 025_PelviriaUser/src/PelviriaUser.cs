/*
 * Wraps a user id and name around injected permission, settings and dialogue services, passing the
 * stored UserId into each service call so callers only supply the mnemonic or dialogue name.
 */
using System;

namespace Pelviria.User
{
    public class PelviriaUser : IPelviriaUser
    {
        private readonly IPermissionCache _permissionCache;
        private readonly IDialogueOptions _dialogueOptions;

        public PelviriaUser(IPermissionCache permissionCache, IUserSettings userSettings, IDialogueOptions dialogueOptions)
        {
            _permissionCache = permissionCache;
            _dialogueOptions = dialogueOptions;
            // UserSettings can also be replaced later; the constructor only stores the instance it
            // is given and does not load it.
            UserSettings = userSettings;
        }

        // Properties
        public IUserSettings UserSettings { get; set; }
        public int UserId { get; set; }
        public string UserName { get; set; }

        // Methods
        public bool HasPermission(string mnemonic)
        {
            Validate();
            return _permissionCache.HasPermission(UserId, mnemonic);
        }

        public bool IsDialogueIgnored(string dialogueId)
        {
            Validate();
            return _dialogueOptions.IsDialogueIgnored(UserId, dialogueId);
        }

        public void DontShowDialogueAgain(string dialogueId)
        {
            _dialogueOptions.DontShowDialogueAgain(UserId, dialogueId);
        }

        #region Private Methods

        /// <summary>
        /// UserId is 0 until it is assigned, so the permission and ignored-dialogue lookups throw
        /// here instead of querying for user 0.
        /// </summary>
        private void Validate()
        {
            if (UserId == 0) throw new Exception("UserId must be initialised!");
        }
        #endregion Private Methods
    }
}
