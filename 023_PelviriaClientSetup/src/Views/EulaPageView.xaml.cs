using System.Windows.Controls;

namespace Pelviria.ClientSetup.Views
{
    /// <summary>
    /// Interaction logic for EulaPageView.xaml
    /// </summary>
    public partial class EulaPageView : UserControl
    {
        public EulaPageView()
        {
            InitializeComponent();
        }
    }
}
