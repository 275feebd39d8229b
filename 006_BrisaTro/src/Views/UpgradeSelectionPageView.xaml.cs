using System.Windows.Controls;

namespace BrisaTro.Views
{
    /// <summary>
    /// Interaction logic for UpgradeSelectionPageView.xaml
    /// </summary>
    public partial class UpgradeSelectionPageView : UserControl
    {
        public UpgradeSelectionPageView()
        {
            InitializeComponent();
        }
    }
}
