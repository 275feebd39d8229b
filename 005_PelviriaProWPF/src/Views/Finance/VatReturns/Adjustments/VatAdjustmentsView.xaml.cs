/*
 * Window listing VAT adjustments, bound to the VatAdjustmentsViewModel passed to its constructor.
 * When it closes, it disposes that view model and deregisters itself from the view factory
 * resolved through the IoC container, so the factory no longer tracks it as an open
 * single-instance view.
 */
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments;
using Pelviria.WPF.Framework.ViewModels;
using System;
using System.Windows;
using Unity;

using Pelviria.Pro.WPF.Views.ViewFactory;

namespace Pelviria.Pro.WPF.Views.Finance.VatReturns.Adjustments
{
    /// <summary>
    /// Interaction logic for VatAdjustmentsView.xaml
    /// </summary>
    public partial class VatAdjustmentsView : Window
    {
        public VatAdjustmentsViewModel ViewModel { get; set; }

        public VatAdjustmentsView()
        {
            InitializeComponent();
        }

        public VatAdjustmentsView(VatAdjustmentsViewModel viewModel)
        {
            InitializeComponent();

            this.ViewModel = viewModel;
            this.DataContext = viewModel;
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            (this.DataContext as ViewModelBase).Dispose();
            IoC.Container.Resolve<IViewFactory>().DeregisterSingleInstanceView(this, "1");
        }
    }
}
