using System.Windows.Controls;

namespace Pelviria.ClientSetup.Views
{
    /// <summary>
    /// Interaction logic for WelcomePageView.xaml
    /// </summary>
    public partial class WelcomePageView : UserControl
    {
        public WelcomePageView()
        {
            // This page has no logic of its own; it binds to its view model.
            InitializeComponent();
        }
    }
}
