/*
 * Attempts a login as "administrator" with an empty password on the given connection and points
 * the shared connector at those credentials. It returns the user only when IXTETOR.Users.List()
 * holds exactly two entries; any false result or exception yields null.
 */
using IXTETOR;
using Pelviria.Pro.WPF.Connections;
using System;
using System.Security.Cryptography;
using System.Windows;

namespace Pelviria.Pro.WPF.Security {
    public class AutoLogin {

        public User Login(Connection connection)
        {
            try {

                var user = new User();
                try
                {
                    if (!user.Authenticate("administrator", "", connection))
                    { return null; }

                    user.ConfigureStaticIxtetorConnection("administrator", "", connection);
                }
                catch (Exception) { return null; }

                if (IXTETOR.Users.List().Count == 2) { return user; }

                return null;
            }
            catch (Exception) { return null; }
        }
    }
}
