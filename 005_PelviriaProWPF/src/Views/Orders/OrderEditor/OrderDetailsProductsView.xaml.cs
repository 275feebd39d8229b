/*
 * Shows an order's product lines in a hierarchical RadGridView bound to an
 * OrderDetailsProductsViewModel, which receives the adds, deletes, edits and reorders made here.
 * The constructor wires the view model, row reordering and drag-drop. Unloaded detaches the grid
 * handlers and the next Loaded reattaches them, with handlersDetached recording which state
 * applies. The view model is disposed when the host's window source is disposed. Dragged strings
 * prefixed "Stock:" become new products, nested child grids get their columns and detail templates
 * as their data loads, double-clicks open either a line's comments or the product editor, and key
 * releases are re-raised through KeyReleased.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Media;
using System.Windows.Input;
using System.Windows.Interop;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor.Templates;
using Pelviria.Pro.WPF.Views.TelerikCustom;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.GridView;
using Telerik.Windows.DragDrop;
using DragEventArgs = Telerik.Windows.DragDrop.DragEventArgs;

namespace Pelviria.Pro.WPF.Views.Orders.OrderEditor
{
    /// <summary>
    /// Interaction logic for OrderDetailsProductsView.xaml
    /// </summary>
    public partial class OrderDetailsProductsView : UserControl
    {
        public OrderDetailsProductsView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Both DataContext and ViewModel point at the same instance, so XAML bindings and the
        /// code-behind handlers act on one view model.
        /// </summary>
        public OrderDetailsProductsView(OrderDetailsProductsViewModel viewModel)
        {
            InitializeComponent();
            this.ViewModel = viewModel;
            DataContext = viewModel;
            viewModel.OnLostFocus += ViewModelOnOnLostFocus;
            Loaded += OrderDetailsProductsView_OnLoaded;

            // These attachments count as the first Load's state: handlersDetached starts false, so
            // OnLoaded does not add them a second time.
            GenericRowReorderBehavior.SetIsEnabled(this.RadGridView, true);
            GenericRowReorderBehavior.AfterRowMoved += RowReorderBehaviorOnAfterRowMoved;
            DragDropManager.AddDropHandler(this.RadGridView, OnDrop);
            DragDropManager.AddDragOverHandler(this.RadGridView, OnDragOver);


            // Child grids receive this selector in RadGridView_OnDataLoading. Because of the "as"
            // casts, a missing or non-DataTemplate resource leaves that slot null.
            this.TemplateSelector = new OrderDetailPanelTemplateSelector()
            {
                RootAssembly = this.Resources["RootAssemblyTemplate"] as DataTemplate,
                RootProduct = this.Resources["RootProductTemplate"] as DataTemplate,
                SubAssembly = this.Resources["SubAssemblyTemplate"] as DataTemplate,
                Component = this.Resources["ComponentTemplate"] as DataTemplate
            };
        }


        /// <summary>
        /// Re-raised from PreviewKeyUp with this view as sender, so a host can react to keys
        /// released anywhere inside the grid.
        /// </summary>
        public event EventHandler<KeyEventArgs> KeyReleased;

        /// <summary>
        /// True between Unloaded and the next Loaded, while the drop, drag-over and row-moved
        /// handlers are detached.
        /// </summary>
        private bool handlersDetached;

        // The host's window source: the WinForms ElementHost's, or a WPF window's. It is disposed
        // when the host form or window closes.
        private HwndSource hostSource;

        /// <summary>
        /// The host source is looked up only on the first Load that finds one. If the presentation
        /// source is not an HwndSource, the cast yields null and no disposal hook is set, so a
        /// later Load tries again.
        /// </summary>
        private void OrderDetailsProductsView_OnLoaded(object sender, RoutedEventArgs e)
        {
            if (hostSource == null)
            {
                hostSource = PresentationSource.FromVisual(this) as HwndSource;
                if (hostSource != null)
                {
                    hostSource.Disposed += HostSourceOnDisposed;
                }
            }

            // On the first Load the constructor has already attached the handlers, so this returns
            // early; reattaching only after an Unload prevents duplicate subscriptions.
            if (!handlersDetached) return;
            handlersDetached = false;
            GenericRowReorderBehavior.AfterRowMoved += RowReorderBehaviorOnAfterRowMoved;
            DragDropManager.AddDropHandler(this.RadGridView, OnDrop);
            DragDropManager.AddDragOverHandler(this.RadGridView, OnDragOver);
        }

        /// <summary>
        /// The view model's lifetime ends here rather than in Unloaded, so moving the control
        /// within the tree keeps its data.
        /// </summary>
        private void HostSourceOnDisposed(object sender, EventArgs e)
        {
            hostSource.Disposed -= HostSourceOnDisposed;
            ViewModel.Dispose();
        }

        /// <summary>
        /// When the view model signals lost focus, any value still open in a cell editor is pushed
        /// to its bound item and the order is flagged as changed; otherwise that last edit would be
        /// neither saved nor counted.
        /// </summary>
        private void ViewModelOnOnLostFocus(object sender, EventArgs e)
        {
            if (HasUncommittedEdit())
            {
                RadGridView.CommitEdit();
                ViewModel.HasChanges = true;
            }
        }

        private bool HasUncommittedEdit()
        {
            // No current cell counts as no pending edit.
            return RadGridView.CurrentCell?.IsInEditMode ?? false;
        }

        #region Properties

        public OrderDetailsProductsViewModel ViewModel { get; set; }

        public OrderDetailPanelTemplateSelector TemplateSelector { get; set; }

        #endregion

        /// <summary>
        /// Read-only orders refuse every drop and mark the event handled. Otherwise Copy is offered
        /// only when the first dragged string contains "stock" in any letter case.
        /// </summary>
        private void OnDragOver(object sender, DragEventArgs e)
        {
            if (ViewModel.IsReadOnly)
            {
                e.Effects = DragDropEffects.None;
                e.Handled = true;
                return;
            }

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
        /// Each dragged string is split on ':' and only items whose first part is exactly "Stock"
        /// are added. For example, "Stock:A100" splits to ["Stock", "A100"] and calls
        /// AddProduct("A100", true), while "Note:A100" is skipped. This is stricter than the
        /// drag-over test, so a drag shown as Copy can add nothing.
        /// </summary>
        private void OnDrop(object sender, DragEventArgs e)
        {
            var items = GetDraggedItems(e);

            foreach (var item in items)
            {
                var split = item.Split(':');

                if (split[0] != "Stock") continue;

                ViewModel.AddProduct(split[1], true);
            }
        }

        private bool IsDraggedItemPelviriaProduct(DragEventArgs e)
        {
            var items = GetDraggedItems(e);
            if (!items.Any()) return false;

            if (items[0].ToLower().Contains("stock")) return true;

            return false;
        }

        /// <summary>
        /// Reads only the ArrayList format without conversion and returns an empty list when that
        /// format is absent or holds null.
        /// </summary>
        private List<string> GetDraggedItems(DragEventArgs e)
        {
            var dataObject = (DataObject)e.Data;

            if (dataObject.GetDataPresent("System.Collections.ArrayList", false))
            {
                var arrayList = (System.Collections.ArrayList)dataObject.GetData("System.Collections.ArrayList");
                if (arrayList != null)
                {
                    return arrayList.Cast<string>().ToList();
                }
            }

            return new List<string>();
        }

        /// <summary>
        /// Fires for the top grid and for each nested child grid. The top grid (no ParentRow) is
        /// left to its XAML setup, and only child grids are configured here. An empty child
        /// collection collapses the grid before any columns are added. A null ItemsSource is not
        /// treated as empty, so it still gets configured.
        /// </summary>
        private void RadGridView_OnDataLoading(object sender, GridViewDataLoadingEventArgs e)
        {
            var grid = (GridViewDataControl)sender;

            if (grid.ParentRow == null)
            {
                return;
            }

            grid.RowDetailsTemplateSelector = TemplateSelector;
            var collection = (IEnumerable<OrderDetail>)e.ItemsSource;
            if (collection != null && collection.Count() == 0)
            {
                grid.Visibility = Visibility.Collapsed;
                return;
            }

            grid.CanUserInsertRows = false;
            grid.CanUserReorderColumns = false;
            grid.ShowGroupPanel = false;
            grid.AllowDrop = true;
            grid.AutoGenerateColumns = false;
            grid.IsFilteringAllowed = false;
            grid.FrozenColumnsSplitterVisibility = Visibility.Collapsed;
            grid.RowIndicatorVisibility = Visibility.Collapsed;
            grid.AlternationCount = 2;
            grid.AlternateRowBackground = new SolidColorBrush(Colors.AliceBlue);
            // These handlers are attached to each child grid, so status combo boxes in nested rows
            // get the open-on-focus and commit-on-select behaviour.
            grid.PreparingCellForEdit += RadGridView_PreparingCellForEdit;
            grid.PreparedCellForEdit += RadGridView_PreparedCellForEdit;
            grid.MaxHeight = 3000;
            // Child grids follow the order's read-only state at the moment their data loads.
            grid.IsReadOnly = ViewModel.IsReadOnly;

            var imageColumn = new GridViewImageColumn
            {
                DataMemberBinding = new Binding("IconImage"),
                Header = "",
                Width = 24,
                TextAlignment = TextAlignment.Center,
                IsReadOnly = true
            };

            grid.Columns.Add(imageColumn);

            var skuColumn = new GridViewDataColumn
            {
                DataMemberBinding = new Binding("Sku"),
                Header = "Sku",
                Width = 70,
                IsReadOnly = true
            };
            grid.Columns.Add(skuColumn);

            var manuColumn = new GridViewDataColumn
            {
                DataMemberBinding = new Binding("Manufacturer"),
                Header = "Manufacturer",
                Width = 150,
                IsReadOnly = true
            };
            grid.Columns.Add(manuColumn);

            var descriptionColumn = new GridViewDataColumn
            {
                DataMemberBinding = new Binding("Description"),
                Header = "Description",
                Width = 250,
                IsReadOnly = true
            };
            grid.Columns.Add(descriptionColumn);

            var qtyColumn = new GridViewDataColumn
            {
                DataMemberBinding = new Binding("Qty"),
                Header = "Qty",
                Width = 70,
                TextAlignment = TextAlignment.Center,
                HeaderTextAlignment = TextAlignment.Center,
                IsReadOnly = true
            };
            grid.Columns.Add(qtyColumn);

            // FindResource searches up from the child grid. The same style is shared by the Alloc
            // and Free/On Hand cells.
            var allocCellStyle = grid.FindResource("AllocCellStyle") as Style;
            var allocColumn = new GridViewDataColumn
            {
                DataMemberBinding = new Binding("Allocated"),
                Header = "Alloc",
                Width = 70,
                TextAlignment = TextAlignment.Center,
                HeaderTextAlignment = TextAlignment.Center,
                IsReadOnly = false,
                CellStyle = allocCellStyle
            };
            // Alloc is the only column given an explicit IsReadOnly = false.
            grid.Columns.Add(allocColumn);

            var stockLevelColumn = new GridViewDataColumn
            {
                DataMemberBinding = new Binding("StockLevel"),
                Header = "Free/On Hand",
                Width = 90,
                TextAlignment = TextAlignment.Center,
                HeaderTextAlignment = TextAlignment.Center,
                IsReadOnly = true,
                CellStyle = allocCellStyle
            };
            grid.Columns.Add(stockLevelColumn);

            // Each row supplies its own status list from StatusContext.Statuses, shown by
            // Description.
            var statusColumn = new GridViewComboBoxColumn
            {
                Header = "Status",
                Width = 100,
                EditTriggers = GridViewEditTriggers.CellClick,
                DataMemberBinding = new Binding("SelectedStatus"),
                ItemsSourceBinding = new Binding("StatusContext.Statuses"),
                DisplayMemberPath = "Description",
                UniqueName = "SelectedStatus",
                SelectedValueMemberPath = "",
                EditorStyle = this.Resources["StatusComboBoxColumnEditorStyle"] as Style,
                IsReadOnly = true
            };
            grid.Columns.Add(statusColumn);

            // Comments sets no IsReadOnly, so its editability follows the grid's IsReadOnly.
            var commentsColumn = new GridViewDataColumn
            {
                DataMemberBinding = new Binding("Comments"),
                Header = "Comments",
                Width = 150,
                HeaderTextAlignment = TextAlignment.Left
            };
            grid.Columns.Add(commentsColumn);
        }

        /// <summary>
        /// Opening the drop-down on focus means one click on a status cell shows the list at once.
        /// </summary>
        private void RadGridView_PreparingCellForEdit(object sender, GridViewPreparingCellForEditEventArgs e)
        {
            if (e.EditingElement is RadComboBox radComboBox)
            {
                radComboBox.OpenDropDownOnFocus = true;
            }
        }

        /// <summary>
        /// Commits the cell as soon as an item is picked, so the choice reaches SelectedStatus
        /// without the user leaving the cell. A selection change that only removes items does not
        /// commit.
        /// </summary>
        private void RadGridView_PreparedCellForEdit(object sender, GridViewPreparingCellForEditEventArgs e)
        {
            if (e.EditingElement is RadComboBox radComboBox)
            {
                radComboBox.SelectionChanged += (s, a)
                    =>
                    {
                        var comboBox = a.OriginalSource as RadComboBox;

                        if (a.AddedItems.Count > 0)
                        {
                            comboBox.ParentOfType<GridViewCell>().CommitEdit();
                        }
                    };
            }
        }

        /// <summary>
        /// Only the first of the deleted items is passed on, and null if the collection is empty.
        /// </summary>
        private void RadGridView_Deleted(object sender, GridViewDeletedEventArgs e)
        {
            ViewModel.DeleteOrderDetail((OrderDetail)e.Items.FirstOrDefault());
        }

        private void RowReorderBehaviorOnAfterRowMoved(object sender, EventArgs e)
        {
            ViewModel.RowOrderChanged();
        }

        /// <summary>
        /// Keeps each row's details panel in step with its expanded state, so the template picked
        /// by TemplateSelector shows only while the row is expanded.
        /// </summary>
        private void RadGridView_RowIsExpandedChanged(object sender, RowEventArgs e)
        {
            if (e.Row is GridViewRow row)
            {
                if (row.IsExpanded)
                {
                    row.DetailsVisibility = Visibility.Visible;
                }
                else
                {
                    row.DetailsVisibility = Visibility.Collapsed;
                }
            }
        }

        /// <summary>
        /// Only a double-click on a TextBlock that sits directly in a GridViewCell acts, and hits
        /// on a ScrollViewer's direct child are ignored. In a column named CommentsColumn the
        /// line's EditCommentsCommand runs; any other column opens the product editor for that
        /// line.
        /// </summary>
        private void RadGridView_PreviewMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (e.OriginalSource is FrameworkElement originalSource)
            {
                // scrollviewer resize?
                if (originalSource.Parent is ScrollViewer) return;

                if (originalSource is TextBlock blockElement)
                {
                    if (blockElement.Parent is GridViewCell editingElement)
                    {
                        var orderDetail = (OrderDetail)editingElement.DataContext;

                        if (((GridViewCellBase)blockElement.Parent).Column.Name == "CommentsColumn")
                        {
                            orderDetail.EditCommentsCommand.Execute(null);
                            return;
                        }

                        ViewModel.EditProduct(orderDetail);
                    }
                }
            }
        }

        /// <summary>
        /// AfterRowMoved is a static event, so its handler list keeps this view reachable until the
        /// handler is removed.
        /// </summary>
        private void OrderDetailsProductsView_OnUnloaded(object sender, RoutedEventArgs e)
        {
            GenericRowReorderBehavior.AfterRowMoved -= RowReorderBehaviorOnAfterRowMoved;
            DragDropManager.RemoveDropHandler(this.RadGridView, OnDrop);
            DragDropManager.RemoveDragOverHandler(this.RadGridView, OnDragOver);
            // Unload can fire again if the control is re-added to the tree; the handlers are
            // attached again on Load and the view model is disposed when the host form or window closes.
            handlersDetached = true;
        }

        private void OrderDetailsProductsView_OnLostFocus(object sender, RoutedEventArgs e)
        {
        }

        /// <summary>
        /// Subscribers get the original event args, so setting Handled there also affects further
        /// routing of the key event.
        /// </summary>
        private void OrderDetailsProductsView_OnPreviewKeyUp(object sender, KeyEventArgs e)
        {
            KeyReleased?.Invoke(this, e);
        }
    }

}
