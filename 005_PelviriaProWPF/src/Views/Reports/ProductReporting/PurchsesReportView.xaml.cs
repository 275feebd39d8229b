/*
 * Code-behind for a control that shows purchase history in a Telerik RadGridView whose columns
 * come from the view model's Columns list. The view model's visibility event and a data context
 * change drive the grid through the column handler, and width changes and reorders made by the
 * user flow back into the view model. Handlers export the grid to xlsx, pdf or csv, and a double
 * click on a cell hands a value from its row to the destination launcher.
 */
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using IXTETOR.DAL;
using static IXTETOR.DAL.ReportsPurchaseHistory;
using Pelviria.Pro.WPF.Classes.DataGrid;
using Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting;
using Microsoft.Win32;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.GridView;
using Unity;
using Telerik.Windows.Data;

namespace Pelviria.Pro.WPF.Views.Reports.ProductReporting
{
    /// <summary>
    /// Interaction logic for PurchsesReportView.xaml
    /// </summary>
    public partial class PurchasesReportView
    {
        /// <summary>
        /// Only the injecting constructor sets this, so it is null after the parameterless
        /// constructor.
        /// </summary>
        public readonly IReportPublicViewModel PublicViewModel;

        private readonly IRadGridColumnHandler _radGridColumnHandler;
        private readonly IRadGridColumnDestinationLauncher _destinationLauncher;

        public PurchasesReportView()
        {
            InitializeComponent();

            // The parameterless constructor resolves its helpers from the Unity container and
            // neither sets a data context nor subscribes to the view model.
            _radGridColumnHandler = IoC.Container.Resolve<IRadGridColumnHandler>();
            _destinationLauncher = IoC.Container.Resolve<IRadGridColumnDestinationLauncher>();
        }

        public PurchasesReportView(
            PurchasesReportViewModel viewModel,
            IRadGridColumnHandler radGridColumnHandler,
            IRadGridColumnDestinationLauncher destinationLauncher)
        {
            PublicViewModel = viewModel;

            // The handler reads ViewModel, so DataContext must hold this view model before the
            // event fires.
            viewModel.OnColumnVisibilityChanged += ViewModel_OnColumnVisibilityChanged;

            _radGridColumnHandler = radGridColumnHandler;
            _destinationLauncher = destinationLauncher;

            // RadGrid exists only after InitializeComponent, so the data context that the columns
            // are built from is assigned after it.
            InitializeComponent();

            DataContext = viewModel;
        }

        /// <summary>
        /// Casts DataContext on every access; a DataContext of another type throws
        /// InvalidCastException, and a null one makes the handlers throw.
        /// </summary>
        private PurchasesReportViewModel ViewModel => (PurchasesReportViewModel)DataContext;

        private void ViewModel_OnColumnVisibilityChanged(int columnId, bool visibility)
        {
            _radGridColumnHandler.ShowHideColumn(columnId, visibility, ViewModel.Columns, RadGrid);
        }

        private void FrameworkElement_OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            _radGridColumnHandler.CreateColumns(ViewModel.Columns, RadGrid);
        }

        private void RadGridView_OnColumnWidthChanged(object sender, ColumnWidthChangedEventArgs e)
        {
            // Column.Tag holds the column id, as the double-click handler also assumes; the width
            // is truncated, e.g. 88.9 becomes 88.
            ViewModel.ColumnWidthChanged((int)e.Column.Tag, (int)e.NewWidth.Value);
        }

        private void RadGridView_OnColumnReordered(object sender, GridViewColumnEventArgs e)
        {
            // The reset must run before the loop so each column's SortOrder is sent to the view
            // model as the reset leaves it.
            _radGridColumnHandler.ResetColumnSortOrders(ViewModel.Columns, RadGrid);

            foreach (ListViewColumnData column in ViewModel.Columns)
            {
                ViewModel.UpdateColumnSortOrder(column.ColumnId, column.SortOrder);
            }
        }

        private void SaveToExcel_OnClick(object sender, RoutedEventArgs e)
        {
            var dialog = new SaveFileDialog();

            dialog.DefaultExt = "xlsx";
            dialog.Filter = "Excel Worksheet|*.xlsx";
            dialog.FilterIndex = 1;

            // A cancelled or null dialog result counts as false, so no file is opened.
            if (dialog.ShowDialog().GetValueOrDefault())
            {
                // The using block disposes the stream after the export, even if the export throws.
                using (Stream stream = dialog.OpenFile())
                {
                    RadGrid.ExportToXlsx(stream, new GridViewDocumentExportOptions()
                    {
                        ShowColumnFooters = true,
                        ShowColumnHeaders = true,
                        ShowGroupFooters = true
                    });
                }
            }
        }

        private void SaveToPDF_OnClick(object sender, RoutedEventArgs e)
        {
            var dialog = new SaveFileDialog();

            dialog.DefaultExt = "pdf";
            dialog.Filter = "Adobe PDF File|*.pdf";
            dialog.FilterIndex = 1;

            if (dialog.ShowDialog().GetValueOrDefault())
            {
                using (Stream stream = dialog.OpenFile())
                {
                    // Differs from the xlsx export by adding default styles, fitting columns to
                    // the page width and using landscape pages.
                    RadGrid.ExportToPdf(stream,
                        new GridViewPdfExportOptions
                        {
                            ShowColumnFooters = true,
                            ShowColumnHeaders = true,
                            ShowGroupFooters = true,
                            ExportDefaultStyles = true,
                            AutoFitColumnsWidth = true,
                            PageOrientation = Telerik.Windows.Documents.Model.PageOrientation.Landscape
                        });
                }
            }
        }

        private void SaveToCSV_OnClick(object sender, RoutedEventArgs e)
        {
            SaveFileDialog dialog = new SaveFileDialog();

            dialog.DefaultExt = "csv";
            dialog.Filter = "Comma Separated Value File|*.csv";
            dialog.FilterIndex = 1;

            if (dialog.ShowDialog().GetValueOrDefault())
            {
                using (Stream stream = dialog.OpenFile())
                {
                    // CSV keeps the column headers but drops column and group footers.
                    RadGrid.Export(stream,
                        new GridViewExportOptions()
                        {
                            Format = ExportFormat.Csv,
                            ShowColumnHeaders = true,
                            ShowColumnFooters = false,
                            ShowGroupFooters = false,
                        });
                }
            }
        }

        private void RadGrid_OnMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (e.OriginalSource is FrameworkElement element)
            {
                // Walks up the visual tree from the clicked element; a double click that isn't
                // inside a cell finds no GridViewCell and returns.
                GridViewCell cell = element.ParentOfType<GridViewCell>();

                if (cell == null)
                {
                    return;
                }

                // The row's data item is read as a purchase history entry, and the column entry is
                // the one whose ColumnId matches the cell column's Tag.
                var row = element.ParentOfType<GridViewRow>().DataContext as PurchasesHistoryListView;
                var column = ViewModel.Columns.FirstOrDefault(x => x.ColumnId == (int)cell.Column.Tag);

                int? param = null;

                if (cell != null)
                {
                    // Only two DestinationViewId values give a parameter: 3 passes SupplierId and
                    // 11 passes PurchaseNo; any other value, such as 1, leaves param null.
                    switch (column.DestinationViewId)
                    {
                        case 3:
                            param = row.SupplierId;
                            break;
                        case 11:
                            param = row.PurchaseNo;
                            break;
                    }

                    // The launcher receives the clicked column's id, the chosen value or null, and
                    // the full column list.
                    _destinationLauncher.LaunchDestination((int)cell.Column.Tag, param, ViewModel.Columns);
                }
            }
        }
    }
}
