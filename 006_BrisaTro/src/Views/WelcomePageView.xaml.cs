using System.Windows.Controls;

namespace BrisaTro.Views
{
    /// <summary>
    /// Interaction logic for WelcomePageView.xaml
    /// </summary>
    public partial class WelcomePageView : UserControl
    {
        /// <summary>
        /// This view only builds its XAML tree and adds no behaviour of its own.
        /// </summary>
        public WelcomePageView()
        {
            InitializeComponent();
        }
    }
}
