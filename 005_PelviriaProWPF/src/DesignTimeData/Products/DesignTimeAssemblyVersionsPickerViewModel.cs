using Pelviria.Pro.WPF.ViewModels.Products.Assembly;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Products
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeAssemblyVersionsPickerViewModel : AssemblyVersionsPickerViewModel
    {
        /// <summary>
        /// No sample data; the designer shows the picker empty.
        /// </summary>
        public DesignTimeAssemblyVersionsPickerViewModel()
        {
        }
    }
}
