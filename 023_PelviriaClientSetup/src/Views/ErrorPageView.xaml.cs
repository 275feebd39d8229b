using System.Windows.Controls;

namespace Pelviria.ClientSetup.Views
{
    /// <summary>
    /// Interaction logic for ErrorPageView.xaml
    /// </summary>
    public partial class ErrorPageView : UserControl
    {
        public ErrorPageView()
        {
            // This page has no logic of its own; it binds to its view model.
            InitializeComponent();
        }
    }
}
