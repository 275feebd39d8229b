using System.Windows.Controls;

namespace BrisaTro.Views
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
