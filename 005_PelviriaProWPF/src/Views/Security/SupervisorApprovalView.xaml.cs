/*
 * Asks for a supervisor's username and password. The view model checks them on OK. The window
 * closes with a true result only when the check passes; otherwise it stays open for another try.
 */
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.Security;

namespace Pelviria.Pro.WPF.Views.Security
{
    public partial class SupervisorApprovalView : Window
    {
        private readonly SupervisorApprovalViewModel _viewModel;

        public SupervisorApprovalView(SupervisorApprovalViewModel viewModel)
        {
            InitializeComponent();
            DataContext = _viewModel = viewModel;
        }

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {
            // The password is read from the PasswordBox at click time, not through binding.
            if (_viewModel.AuthenticateSupervisor(txtUsername.Text, txtPassword.Password))
            {
                DialogResult = true;
            }
        }
    }
}
