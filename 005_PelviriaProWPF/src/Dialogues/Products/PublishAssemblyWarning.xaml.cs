/*
 * Loads the warning dialogue's XAML, then sets its checkbox visibility.
 */
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.Products;

namespace Pelviria.Pro.WPF.Dialogues.Products
{
    /// <summary>
    /// Interaction logic for PublishAssemblyWarning.xaml
    /// </summary>
    public partial class PublishAssemblyWarning : BaseDialogue
    {
        public PublishAssemblyWarning()
        {
            InitializeComponent();
            // Read once in the constructor, before any object initializer runs, so later flag
            // changes don't reach the checkbox here.
            if (!DontShowAgainVisible)
            {
                cbDontShowAgain.Visibility = Visibility.Collapsed;
            }
        }
    }
}
