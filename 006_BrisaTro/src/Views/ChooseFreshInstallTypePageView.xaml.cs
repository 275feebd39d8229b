/*
 * Code-behind for a user control whose constructor only loads its XAML layout through
 * InitializeComponent.
 */
using System.Windows;
using System.Windows.Controls;
using BrisaTro.ViewModels;

namespace BrisaTro.Views
{
    /// <summary>
    /// Interaction logic for ChooseFreshInstallTypePageView.xaml
    /// </summary>
    public partial class ChooseFreshInstallTypePageView : UserControl
    {
        public ChooseFreshInstallTypePageView()
        {
            InitializeComponent();
        }
    }
}
