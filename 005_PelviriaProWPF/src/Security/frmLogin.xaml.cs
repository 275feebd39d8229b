/*
 * Modal login dialog that authenticates the entered name and password through User against the
 * Connection given to its constructor. On success it configures the shared connector, exposes the
 * User property and closes with DialogResult true; Cancel closes with false.
 */
using System;
using System.Security.Cryptography;
using System.Windows;
using System.Windows.Input;
using Pelviria.Pro.WPF.Connections;

namespace Pelviria.Pro.WPF.Security
{
    /// <summary>
    /// Interaction logic for Login
    /// </summary>
    public partial class frmLogin
    {
        public Connection Connection { get; set; }
        
        public User User { get; set; }

        public frmLogin()
        {
            // Only the overload taking a Connection builds the window; calling this one always
            // throws.
            throw new Exception("This form requires a Connection, please use the overloaded constructor and provide a Connection.");
        }

        public frmLogin(Connection connection)
        {
            InitializeComponent();
            Connection = connection;
        }

        private void CancelButton_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = false;
            Close();
        }
        private void OKButton_Click(object sender, RoutedEventArgs e)
        {
            if (string.IsNullOrWhiteSpace(txtUsername.Text))
            {
                MessageBox.Show("Username cannot be blank", "Invalid Username", MessageBoxButton.OK, MessageBoxImage.Error);
                txtUsername.Focus();
                return;
            }

            User user = null;
            try {
                //Authenticate user
                user = new User();
                // A false result leaves the dialog open with the entered text so the user can
                // retry.
                if (!user.Authenticate(txtUsername.Text, txtPassword.Password, Connection))
                {
                    MessageBox.Show("Invalid username / password", "Login Failed", MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }

                // The shared server connector takes this user's credentials, as AutoLogin does.
                user.ConfigureStaticIxtetorConnection(txtUsername.Text, txtPassword.Password, Connection);
            }
            catch(IXTETOR.Exceptions.IXTETORDataNotFoundException)
            {
                // A data-not-found exception from either step is shown as the same login failure;
                // other exceptions propagate out of the handler.
                MessageBox.Show("Invalid username / password", "Login Failed", MessageBoxButton.OK, MessageBoxImage.Error);
                txtUsername.Focus();
                return;
            }

            //Close form if successfull 
            User = user;
            DialogResult = true;
            Close();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            if (Connection == null) { throw new Exception("Connection must be initialised before displaying this form!"); }
            txtUsername.Focus();
        }

        private void PasswordTexBox_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                // Enter in the password box runs the same validation and login as the OK button;
                // the handler ignores its arguments, so null is passed.
                OKButton_Click(this, null);
            }
        }
    }
}
