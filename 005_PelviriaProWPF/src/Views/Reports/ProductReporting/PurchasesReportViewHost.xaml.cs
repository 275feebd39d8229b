/*
 * Hosts a purchases report view in a separate window: the view factory builds the view from the
 * given view model, the view is placed in this host's Grid, and the host uses that same view model
 * as its DataContext.
 */
using System.Windows;
using Pelviria.Pro.WPF.Classes.DataGrid;
using Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Unity;

namespace Pelviria.Pro.WPF.Views.Reports.ProductReporting
{
    // ReSharper disable once UnusedMember.Global
    public partial class PurchasesReportViewHost
    {
        private PurchasesReportViewModel _viewModel;

        public PurchasesReportViewHost()
        {
            InitializeComponent();
        }

        // ReSharper disable once UnusedMember.Global
        public PurchasesReportViewHost(PurchasesReportViewModel viewModel, IViewFactory viewFactory)
        {
            InitializeComponent();

            _viewModel = viewModel;
            // IsPoppedOut stays true while this host is open; the Closed handler below resets it
            // to false.
            _viewModel.IsPoppedOut = true;
            DataContext = viewModel;

            var control = viewFactory.CreatePurchasesReportView(viewModel);

            Grid.Children.Add(control);
        }

        private void PurchasesReportViewHost_OnClosed(object sender, System.EventArgs e)
        {
            _viewModel.IsPoppedOut = false;
        }
    }
}
