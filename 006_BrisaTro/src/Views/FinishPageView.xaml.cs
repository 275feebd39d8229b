using System.Windows;
using System.Windows.Controls;

namespace BrisaTro.Views
{
    /// <summary>
    /// Interaction logic for FinishPageView.xaml
    /// </summary>
    public partial class FinishPageView : UserControl
    {
        /// <summary>
        /// This view only builds its XAML tree and adds no behaviour of its own.
        /// </summary>
        public FinishPageView()
        {
            InitializeComponent();
        }
    }
}
