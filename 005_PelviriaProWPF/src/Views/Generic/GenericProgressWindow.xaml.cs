/*
 * Window shell for a progress display; only the view-model constructor sets a DataContext, so the
 * parameterless one leaves bindings unresolved.
 */
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.Generic;

namespace Pelviria.Pro.WPF.Views.Generic
{
    public partial class GenericProgressWindow
    {
        public GenericProgressWindow()
        {
            this.InitializeComponent();
        }

        public GenericProgressWindow(GenericProgressWindowViewModel viewModel)
        {
            this.InitializeComponent();
            this.DataContext = viewModel;
        }
    }
}
