using System.Windows.Controls;

namespace Pelviria.ClientSetup.Views
{
    /// <summary>
    /// Interaction logic for FinishPageView.xaml
    /// </summary>
    public partial class FinishPageView : UserControl
    {
        public FinishPageView()
        {
            // This page has no logic of its own; it binds to its view model.
            InitializeComponent();
        }
    }
}
