/*
 * Window listing VAT returns, bound to a VatReturnsViewModel. On close it disposes the view model
 * held in the DataContext and deregisters itself under key "1" from the view factory resolved
 * through the IoC container.
 */
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.ViewModels;
using System;
using System.Windows;
using Unity;

namespace Pelviria.Pro.WPF.Views.Finance.VatReturns
{
    /// <summary>
    /// Interaction logic for VatReturnsView.xaml
    /// </summary>
    public partial class VatReturnsView : Window
    {
        public VatReturnsView()
        {
            InitializeComponent();
        }

        public VatReturnsView(VatReturnsViewModel viewModel)
        {
            InitializeComponent();

            this.DataContext = viewModel;
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            (this.DataContext as ViewModelBase).Dispose();
            // Runs after the view model is disposed, so the factory drops the window last.
            IoC.Container.Resolve<IViewFactory>().DeregisterSingleInstanceView(this, "1");
        }
    }
}
