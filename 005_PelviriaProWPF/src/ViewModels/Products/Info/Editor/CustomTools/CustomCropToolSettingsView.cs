using Telerik.Windows.Controls;
using Telerik.Windows.Media.Imaging.Tools.UI;

namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor.CustomTools
{
    /// <summary>
    /// Interaction logic for CustomCropToolSettingsView.xaml
    /// </summary>
    public partial class CustomCropToolSettingsView : Telerik.Windows.Media.Imaging.Tools.UI.ToolSettingsHeader
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CustomCropToolSettingsView"/> class.
        /// </summary>
        public CustomCropToolSettingsView()
        {
            this.InitializeComponent();
        }
    }
}
