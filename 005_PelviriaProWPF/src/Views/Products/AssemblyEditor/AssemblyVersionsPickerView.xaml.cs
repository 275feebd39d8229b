/*
 * Window for picking an assembly version; the view-model constructor stores the model in ViewModel
 * and sets it as DataContext, while the parameterless one leaves both unset.
 */
using Pelviria.Pro.WPF.ViewModels.Products.Assembly;
using System.Windows;

namespace Pelviria.Pro.WPF.Views.Products.AssemblyEditor
{
    public partial class AssemblyVersionsPickerView : Window
    {
        public AssemblyVersionsPickerViewModel ViewModel { get; set; }

        public AssemblyVersionsPickerView()
        {
            InitializeComponent();
        }

        public AssemblyVersionsPickerView(AssemblyVersionsPickerViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
            DataContext = viewModel;
        }
    }
}
