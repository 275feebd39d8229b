/*
 * Checks a supervisor's credentials and one named permission before an action needing approval
 * goes ahead. AuthenticateSupervisor returns true only when the username is not blank, the hashed
 * password authenticates and that user holds the permission named by the mnemonic. Each failure
 * shows its own error message, and a failed login is also recorded as a security event.
 */
using IXTETOR;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.Pro.WPF.Views.Security;

namespace Pelviria.Pro.WPF.ViewModels.Security
{
    public class SupervisorApprovalViewModel
    {
        private readonly string _permissionMnemonic;
        private readonly IUserNotification _userNotification;
        private readonly IPermissionsDynamic _permissionsDynamic;

        private string _permissionDescription;

        public SupervisorApprovalViewModel(string permissionDescription, string permissionMnemonic, IUserNotification userNotification, IPermissionsDynamic permissionsDynamic)
        {
            _permissionMnemonic = permissionMnemonic;
            _userNotification = userNotification;
            _permissionsDynamic = permissionsDynamic;
            PermissionDescription = permissionDescription;
        }

        /// <summary>
        /// Sets no services or permission, so AuthenticateSupervisor needs the four-argument
        /// constructor.
        /// </summary>
        public SupervisorApprovalViewModel()
        {
        }


        public string PermissionDescription
        {
            get
            {
                return _permissionDescription;
            }
            set
            {
                // Strips outer spaces, then trailing dots, so the error message can append its own
                // full stop: " Void a sale. " becomes "Void a sale".
                _permissionDescription = value.TrimStart(' ').TrimEnd(' ').TrimEnd('.');
            }
        }

        public bool AuthenticateSupervisor(string username, string password)
        {
            if(string.IsNullOrEmpty(username))
            {
                _userNotification.PresentErrorMessageToUser("Invalid Username", "Username cannot be blank!");
                return false;
            }

            // Only the hash of the password is passed on, and an id of 0 is the failure result.
            int userId = Users.Authenticate(username, Users.MakeHash(password));

            if (userId == 0)
            {
                _userNotification.PresentErrorMessageToUser("Authentication Failed", "Invalid Username or Password!");
                History.SecurityEvent(1, "POS credential check failed for username " + username, History.HistoryEventType.htSecurity, null);
                return false;
            }

            if (_permissionsDynamic.UserHasPermission(userId, _permissionMnemonic) == false)
            {
                _userNotification.PresentErrorMessageToUser("No Permission", "User " + username + " does not have permission to " + PermissionDescription + ".");
                return false;
            }

            return true;
        }
    }
}
