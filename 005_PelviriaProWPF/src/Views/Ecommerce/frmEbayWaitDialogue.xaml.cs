/*
 * Window that only loads its XAML layout. The code-behind adds no behaviour of its own.
 */
using System.Windows;

namespace Pelviria.Pro.WPF.Views.Ecommerce
{
    /// <summary>
    /// Interaction logic for frmEbayWaitDialogue.xaml
    /// </summary>
    public partial class frmEbayWaitDialogue
    {
        public frmEbayWaitDialogue()
        {
            InitializeComponent();
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            
        }
    }
}
