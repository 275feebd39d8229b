/*
 * Window that shows account details bound to an AccountDetailsViewModel; the parameterless
 * constructor leaves the DataContext unset.
 */
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.Finance.Accounts;

namespace Pelviria.Pro.WPF.Views.Finance.Accounts
{
    /// <summary>
    /// Interaction logic for AccountDetailsView.xaml
    /// </summary>
    public partial class AccountDetailsView : Window
    {
        public AccountDetailsView()
        {
            InitializeComponent();
        }

        public AccountDetailsView(AccountDetailsViewModel viewModel)
        {
            InitializeComponent();

            // The XAML bindings resolve against this view model.
            this.DataContext = viewModel;
        }
    }
}
