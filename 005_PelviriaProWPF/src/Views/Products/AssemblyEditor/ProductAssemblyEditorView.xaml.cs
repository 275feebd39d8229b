/*
 * Edits a product assembly's items in a hierarchical Telerik grid. Products are dragged in as
 * strings such as "Stock:42" and added through the view model, unless the selected assembly
 * version already has related orders. Each child grid opened under an assembly row is rebuilt as a
 * read-only sub-assembly view with fixed columns, and double-clicking it only shows a message. The
 * grid exports to Excel, PDF or CSV. On load the control shows a one-time cost price linking
 * callout and subscribes to the view model's version events.
 */
using Pelviria.Pro.WPF.Classes.Callouts;
using Pelviria.Pro.WPF.ViewModels.Products.Assembly;
using Microsoft.Win32;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Media;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.GridView;
using Telerik.Windows.Data;
using Telerik.Windows.DragDrop;
using Telerik.Windows.Documents.Model;
using DragEventArgs = Telerik.Windows.DragDrop.DragEventArgs;

namespace Pelviria.Pro.WPF.Views.Products.AssemblyEditor
{
    public partial class ProductAssemblyEditorView : UserControl
    {
        /// <summary>
        /// The same id is used to check whether the user ignores the callout and is passed when
        /// showing it.
        /// </summary>
        const string CostPriceLinkingCalloutId = "ProductAssemblyEditorView.CostPriceLinkingButton";

        public ProductAssemblyEditorView()
        {
            InitializeComponent();

            // Drag-over sets the allowed effect, and drop turns the dragged strings into product
            // additions.
            DragDropManager.AddDropHandler(RadGridView, OnDrop);
            DragDropManager.AddDragOverHandler(RadGridView, OnDragOver);

            RadGridView.Loaded += (s, e) =>
            {
                // Runs once the grid is loaded, when its columns exist; it targets the last
                // column.
                var column = RadGridView.Columns[RadGridView.Columns.Count - 1];
                column.Width = new GridViewLength(1, GridViewLengthUnitType.Star);
                // Star sizing lets the column take the remaining width; its DisplayValue is then
                // reassigned in pixel units, so the column ends with a fixed width instead of a
                // star one.
                column.Width = new GridViewLength(column.Width.DisplayValue, GridViewLengthUnitType.Pixel);
            };
        }

        /// <summary>
        /// Rebinding makes the grid re-read its items after an assembly version is deleted.
        /// </summary>
        private void ViewModelOnOnAssemblyVersionDeleted(object sender, EventArgs e)
        {
            RadGridView.Rebind();
        }

        /// <summary>
        /// Casts DataContext. It throws InvalidCastException for any other type and yields null
        /// when unset, so a ProductAssemblyEditorViewModel must be bound before this is used.
        /// </summary>
        public ProductAssemblyEditorViewModel ViewModel => (ProductAssemblyEditorViewModel)DataContext;
        /// <summary>
        /// Keeps the callout to at most one showing per instance of this view.
        /// </summary>
        public bool CostPriceLinkingCalloutShown { get; set; }

        /// <summary>
        /// The related-orders check comes first, so a version with orders rejects every drop
        /// whatever is dragged.
        /// </summary>
        private void OnDragOver(object sender, DragEventArgs e)
        {
            // With no selected version the chain gives null, and ?? false lets the drag go on to
            // the content check.
            if (ViewModel.SharedPricingViewModel.SelectedAssemblyVersion?.HasRelatedOrders ?? false)
            {
                e.Effects = DragDropEffects.None;
                return;
            }

            // Only the first dragged string is inspected here; each item is filtered again on
            // drop.
            if (IsDraggedItemPelviriaProduct(e))
            {
                e.Effects = DragDropEffects.Copy;
            }
            else
            {
                e.Effects = DragDropEffects.None;
            }
        }

        /// <summary>
        /// Splits each string on ':' and uses only those whose first part is exactly "Stock",
        /// parsing the second part as the product id. For example "Stock:42" calls AddProduct(42),
        /// while any other prefix is skipped.
        /// </summary>
        private void OnDrop(object sender, DragEventArgs e)
        {
            var transferedItems = GetDraggedItems(e);
            foreach (var transferedItem in transferedItems)
            {
                var parts = transferedItem.Split(':');

                if (parts[0] != "Stock") continue;

                // Convert.ToInt32 throws FormatException if the text after the colon is not a
                // whole number.
                ViewModel.AddProduct(Convert.ToInt32(parts[1]));
            }
        }

        /// <summary>
        /// Unlike OnDrop, this matches "stock" anywhere in the first string and in any case, so a
        /// payload can be accepted here yet add nothing on drop.
        /// </summary>
        private bool IsDraggedItemPelviriaProduct(DragEventArgs e)
        {
            // Get the collection of items being dragged.
            List<string> transferedItems = GetDraggedItems(e);

            // Check if there are no items being dragged.
            if (transferedItems.Any() == false)
                return false;

            // Check if the first item contains the word "stock", ignoring case.
            if (transferedItems[0].ToLower().Contains("stock"))
                return true;

            // If the first item does not contain "stock", return false.
            return false;
        }

        /// <summary>
        /// Reads the payload as an ArrayList stored under the format name
        /// "System.Collections.ArrayList" and copies its elements into a string list. If the format
        /// is absent or its data is null, an empty list means nothing was dragged. The payload must
        /// be a DataObject holding strings, or a cast throws.
        /// </summary>
        private List<string> GetDraggedItems(DragEventArgs e)
        {
            var data = (DataObject)e.Data;

            // Passing false turns off format conversion, so only data stored under exactly this
            // name counts.
            if (data.GetDataPresent("System.Collections.ArrayList", false))
            {
                var arrayList = (ArrayList)data.GetData("System.Collections.ArrayList");
                if (arrayList != null)
                {
                    return arrayList.Cast<string>().ToList();
                }
            }

            return new List<string>();
        }

        /// <summary>
        /// Fires for the top-level grid and again for each child grid as it loads, so the code
        /// below runs many times.
        /// </summary>
        private void GridViewDataControl_OnDataLoading(object sender, GridViewDataLoadingEventArgs e)
        {
            // Remove root filter as we don't need to see root items for sub assemblies
            if (RadGridView.FilterDescriptors.OfType<FilterDescriptor>().All(x => x.Member != "IsRootItem"))
            {
                // The IsRootItem == true filter goes on the top-level grid only, and the All check
                // keeps later DataLoading calls from adding it again.
                RadGridView.FilterDescriptors.Add(new FilterDescriptor
                {
                    Member = "IsRootItem",
                    Operator = FilterOperator.IsEqualTo,
                    Value = true
                });
            }

            // The sender is whichever grid is loading: RadGridView itself or a child grid inside
            // an expanded row.
            var dataControl = (GridViewDataControl)sender;

            // Is sub assembly view?
            if (dataControl.ParentRow != null)
            {
                dataControl.CanUserInsertRows = false;
                dataControl.CanUserReorderColumns = false;
                dataControl.ShowGroupPanel = false;
                dataControl.AllowDrop = true;
                dataControl.AutoGenerateColumns = false;
                dataControl.IsFilteringAllowed = false;
                dataControl.FrozenColumnsSplitterVisibility = Visibility.Collapsed;
                dataControl.RowIndicatorVisibility = Visibility.Collapsed;
                dataControl.AlternationCount = 2;
                dataControl.AlternateRowBackground = new SolidColorBrush(Colors.LightGoldenrodYellow);
                // A nested row can be expanded only when its IsAssembly value is true, so
                // sub-assemblies can be opened further.
                dataControl.IsExpandableBinding = new Binding("IsAssembly");
                dataControl.IsReadOnly = true;
                dataControl.MaxHeight = double.MaxValue;

                // Edit sub assembly
                dataControl.PreviewMouseDoubleClick += DataControlOnPreviewMouseDoubleClick;

                // Five fixed-width columns follow: Sku, Manufacturer, Description, a centred Qty
                // and an unlabelled VersionDescription.
                var newColumn = new GridViewDataColumn
                {
                    DataMemberBinding = new Binding("Sku"),
                    Header = "Sku",
                    Width = 70
                };
                dataControl.Columns.Add(newColumn);

                newColumn = new GridViewDataColumn
                {
                    DataMemberBinding = new Binding("Manufacturer"),
                    Header = "Manufacturer",
                    Width = 150
                };
                dataControl.Columns.Add(newColumn);

                newColumn = new GridViewDataColumn
                {
                    DataMemberBinding = new Binding("Description"),
                    Header = "Description",
                    Width = 250
                };
                dataControl.Columns.Add(newColumn);

                newColumn = new GridViewDataColumn
                {
                    DataMemberBinding = new Binding("Qty"),
                    Header = "Qty",
                    HeaderTextAlignment = TextAlignment.Center,
                    Width = 70,
                    TextAlignment = TextAlignment.Center
                };
                dataControl.Columns.Add(newColumn);

                newColumn = new GridViewDataColumn
                {
                    DataMemberBinding = new Binding("VersionDescription"),
                    Header = "",
                    Width = 100
                };
                dataControl.Columns.Add(newColumn);
            }
        }

        /// <summary>
        /// Double-clicking inside a child grid opens no editor; it tells the user to edit the
        /// parent assembly instead.
        /// </summary>
        private void DataControlOnPreviewMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            _ = RadGridView.CanUserSearch;

            RadGridView.ResetTheme();

            MessageBox.Show("You cannot edit a sub assembly from here." + System.Environment.NewLine + System.Environment.NewLine +
                                "Instead you will need to edit the parent assembly that contains this item.",
                "Cannot Edit Sub Assembly",
                MessageBoxButton.OK, MessageBoxImage.Information);
        }

        /// <summary>
        /// ShowDialog returns a nullable bool, so only an explicit true exports; cancelling writes
        /// nothing. Headers, column footers and group footers are included.
        /// </summary>
        private void ExportExcelButton_OnClick(object sender, RoutedEventArgs e)
        {
            var dialog = new SaveFileDialog();
            dialog.DefaultExt = "xlsx";
            dialog.Filter = "Excel Worksheet|*.xlsx";
            dialog.FilterIndex = 1;

            if (dialog.ShowDialog() == true)
            {
                // OpenFile opens the chosen path for writing, and the using block closes the
                // stream when the export ends or throws.
                using (var stream = dialog.OpenFile())
                {
                    RadGridView.ExportToXlsx(stream, new GridViewDocumentExportOptions
                    {
                        ShowColumnFooters = true,
                        ShowColumnHeaders = true,
                        ShowGroupFooters = true
                    });
                }
            }
        }

        /// <summary>
        /// Uses the same save flow as the Excel export, writing a landscape PDF with default styles
        /// and columns fitted to the page.
        /// </summary>
        private void ExportPdfButton_OnClick(object sender, RoutedEventArgs e)
        {
            var dialog = new SaveFileDialog();
            dialog.DefaultExt = "pdf";
            dialog.Filter = "Adobe PDF File|*.pdf";
            dialog.FilterIndex = 1;

            if (dialog.ShowDialog() == true)
            {
                using (var stream = dialog.OpenFile())
                {
                    RadGridView.ExportToPdf(stream, new GridViewPdfExportOptions
                    {
                        ShowColumnFooters = true,
                        ShowColumnHeaders = true,
                        ShowGroupFooters = true,
                        ExportDefaultStyles = true,
                        AutoFitColumnsWidth = true,
                        PageOrientation = PageOrientation.Landscape,
                    });
                }
            }
        }

        /// <summary>
        /// Uses the same save flow for CSV; headers are written but column and group footers are
        /// left out.
        /// </summary>
        private void ExportCsvButton_OnClick(object sender, RoutedEventArgs e)
        {
            var dialog = new SaveFileDialog();
            dialog.DefaultExt = "csv";
            dialog.Filter = "Comma Separated Value File|*.csv";
            dialog.FilterIndex = 1;

            if (dialog.ShowDialog() == true)
            {
                using (var stream = dialog.OpenFile())
                {
                    RadGridView.Export(stream, new GridViewExportOptions()
                    {
                        Format = ExportFormat.Csv,
                        ShowColumnHeaders = true,
                        ShowColumnFooters = false,
                        ShowGroupFooters = false
                    });
                }
            }
        }

        /// <summary>
        /// Anchors the callout to CostPriceLinkingButton, unless it was already shown on this
        /// instance or the user ignores its id.
        /// </summary>
        private void ShowCostPriceLinkingCallout()
        {
            if(CostPriceLinkingCalloutShown)
                return;
            
            if (ViewModel.User.IsDialogueIgnored(CostPriceLinkingCalloutId))
                return;

            // Set before showing, so a later Loaded on the same instance returns at the first
            // check.
            CostPriceLinkingCalloutShown = true;

            var genericCallout = new GenericCallout();
            genericCallout.ShowGeneric(
                this, 
                CostPriceLinkingButton,
                "Click here if you want to change whether cost prices are automatically calculated...",
                CostPriceLinkingCalloutId,
                width: 260, height: 120, showArrow: true);
                
        }

        /// <summary>
        /// Runs each time the control enters the visual tree, and ViewModel must already resolve
        /// through DataContext by then.
        /// </summary>
        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {           
            ShowCostPriceLinkingCallout();

            ViewModel.OnAssemblyVersionDeleted += ViewModelOnOnAssemblyVersionDeleted;
            ViewModel.OnAssemblyVersionAdded += ViewModelOnOnAssemblyVersionAdded;
        }

        private void ViewModelOnOnAssemblyVersionAdded(object sender, EventArgs e)
        {
            
        }
    }
}
