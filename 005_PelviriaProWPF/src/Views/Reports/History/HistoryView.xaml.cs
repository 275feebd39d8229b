/*
 * Code-behind for a Telerik grid showing product sales history, where each grid column's Tag holds
 * an integer column id that links it to an entry in the view model's Columns list. The column
 * handler builds the grid columns from that list and shows or hides them when the view model
 * raises OnColumnVisibilityChanged. User width changes and reorders are written back to the view
 * model. Three buttons export the grid's current contents through a save dialog, and a cell
 * double-click resolves an id from the row and hands it to the destination launcher.
 */
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using IXTETOR.DAL;
using Pelviria.Pro.WPF.Classes.DataGrid;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting;
using Microsoft.Win32;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.GridView;
using Telerik.Windows.Documents.Model;
using ParentOfTypeExtensions = Telerik.Windows.Controls.ParentOfTypeExtensions;

namespace Pelviria.Pro.WPF.Views.Reports.History
{
    public partial class HistoryView
    {
        private readonly HistoryViewModel _viewModel;
        private readonly IRadGridColumnHandler _radGridColumnHandler;
        private readonly IRadGridColumnDestinationLauncher _destinationLauncher;

        /// <summary>
        /// With this constructor the three fields stay null, so any handler below that uses them
        /// would throw.
        /// </summary>
        public HistoryView()
        {
            InitializeComponent();
        }
        
        /// <summary>
        /// The view-model event is subscribed before InitializeComponent, and DataContext is set
        /// only after every field is assigned.
        /// </summary>
        public HistoryView(HistoryViewModel viewModel, IRadGridColumnHandler radGridColumnHandler, IRadGridColumnDestinationLauncher destinationLauncher)
        {
            _viewModel = viewModel;
            viewModel.OnColumnVisibilityChanged += ViewModel_OnColumnVisibilityChanged;
            _radGridColumnHandler = radGridColumnHandler;
            _destinationLauncher = destinationLauncher;
            InitializeComponent();
            DataContext = _viewModel;
        }
		
        private void ViewModel_OnColumnVisibilityChanged(int columnId, bool visibility)
        {
            Tracer.Log($"{nameof(ViewModel_OnColumnVisibilityChanged)}()");
            // Passes the view model's column list and the grid so the handler can find the column
            // whose Tag equals columnId.
            _radGridColumnHandler.ShowHideColumn(columnId, visibility, _viewModel.Columns, RadGrid);
        }

        private void FrameworkElement_OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            Tracer.Log($"{nameof(FrameworkElement_OnDataContextChanged)}()");
            // Builds the grid columns from the view model's column list whenever the data context
            // changes.
            _radGridColumnHandler.CreateColumns(_viewModel.Columns, RadGrid);
        }

        private void RadGridView_OnColumnWidthChanged(object sender, Telerik.Windows.Controls.ColumnWidthChangedEventArgs e)
        {
            Tracer.Log($"{nameof(RadGridView_OnColumnWidthChanged)}()");
            // The Tag is unboxed straight to int and the new width is truncated, so a width of
            // 120.7 is stored as 120.
            _viewModel.ColumnWidthChanged((int)e.Column.Tag, (int)e.NewWidth.Value);
        }

        private void RadGridView_OnColumnReordered(object sender, Telerik.Windows.Controls.GridViewColumnEventArgs e)
        {
            Tracer.Log($"{nameof(RadGridView_OnColumnReordered)}()");
            // The handler runs first, and the loop then sends each column's SortOrder to the view
            // model as it stands after that call.
            _radGridColumnHandler.ResetColumnSortOrders(_viewModel.Columns, RadGrid);
            
            foreach(var columnData in _viewModel.Columns)
                _viewModel.UpdateColumnSortOrder(columnData.ColumnId, columnData.SortOrder);
        }

        private void SaveToExcel_OnClick(object sender, RoutedEventArgs e)
        {
            var SaveFileDialog = new SaveFileDialog();
            SaveFileDialog.DefaultExt = "xlsx";
            SaveFileDialog.Filter = "Excel Worksheet|*.xlsx";
            SaveFileDialog.FilterIndex = 1;

            // ShowDialog returns null or false when the dialog is closed without saving, and
            // GetValueOrDefault turns both into false, so nothing is written.
            if (SaveFileDialog.ShowDialog().GetValueOrDefault())
            {
                // OpenFile opens the chosen file for writing, and the using block closes it after
                // the export.
                using (Stream stream = SaveFileDialog.OpenFile())
                {
                    RadGrid.ExportToXlsx(stream,
                        new GridViewDocumentExportOptions()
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
            var SaveFileDialog = new SaveFileDialog();
            SaveFileDialog.DefaultExt = "pdf";
            SaveFileDialog.Filter = "Adobe PDF File|*.pdf";
            SaveFileDialog.FilterIndex = 1;

            if (SaveFileDialog.ShowDialog().GetValueOrDefault())
            {
                using (Stream stream = SaveFileDialog.OpenFile())
                {
                    // Exports in landscape with column widths fitted to the page, with headers and
                    // footers.
                    RadGrid.ExportToPdf(stream,
                        new GridViewPdfExportOptions()
                        {
                            ShowColumnFooters = true,
                            ShowColumnHeaders = true,
                            ShowGroupFooters = true,
                            ExportDefaultStyles = true,
                            AutoFitColumnsWidth = true,
                            PageOrientation = PageOrientation.Landscape
                        });
                }
            }
        }
        
        private void SaveToCSV_OnClick(object sender, RoutedEventArgs e)
        {
            var SaveFileDialog = new SaveFileDialog();
            SaveFileDialog.DefaultExt = "csv";
            SaveFileDialog.Filter = "Comma Separated Value File|*.csv";
            SaveFileDialog.FilterIndex = 1;

            if (SaveFileDialog.ShowDialog().GetValueOrDefault())
            {
                using (Stream stream = SaveFileDialog.OpenFile())
                {
                    // The CSV export leaves out column and group footers, so only the headers and
                    // data rows are written.
                    RadGrid.Export(stream,
                        new GridViewExportOptions()
                        {
                            Format = Telerik.Windows.Controls.ExportFormat.Csv,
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
                // Walks up from the clicked visual element, so a double-click outside any cell,
                // such as on a header or empty space, returns here.
                var cell = ParentOfTypeExtensions.ParentOfType<GridViewCell>(element);
                if (cell == null) return;

                var row = ParentOfTypeExtensions.ParentOfType<GridViewRow>(element) as FrameworkElement;
                var data = row?.DataContext as ReportsProductSalesHistory.SalesHistoryListView;

                // Finds the column entry whose ColumnId matches the clicked column's Tag.
                var columnData = _viewModel.Columns.FirstOrDefault(x => x.ColumnId == (int)cell.Column.Tag);
                int? id = null;
                
                if (cell != null)
                {
                    // DestinationViewId chooses which field of the row becomes the id. For
                    // example, a value of 2 passes the row's CustomerNo, and any value other than
                    // 1 to 4 leaves the id null.
                    switch (columnData.DestinationViewId)
                    {
                        case 1: id = data.ProductSKU; break;
                        case 2: id = data.CustomerNo; break;
                        case 3: id = data.SupplierId; break;
                        case 4: id = data.OrderNo; break;
                    }
                    
                    // The launcher is still called when the id is null, and it receives the
                    // clicked column's id together with the full column list.
                    _destinationLauncher.LaunchDestination((int)cell.Column.Tag, id, _viewModel.Columns);
                }
            }
        }
    }
}
