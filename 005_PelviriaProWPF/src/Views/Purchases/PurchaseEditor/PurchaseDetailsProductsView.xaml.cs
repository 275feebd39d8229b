/*
 * Code-behind for a WPF user control that hosts a Telerik RadGridView of purchase detail rows and
 * a nested grid of purchase-detail-detail rows, passing the real work to the view model given to
 * the constructor. It enables row reordering and drag-and-drop, and reports row moves back to the
 * view model. Dropped data arrives as an ArrayList of strings split at ':', and only "Stock"
 * entries are added as products. Cell and row validation check descriptions and SKUs, mark bad
 * cells with a tooltip, and can commit the row themselves, using a flag to stop re-entrant
 * validation. Handlers added in the constructor are removed, and the view model disposed, when the
 * control unloads.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails;
using Pelviria.Pro.WPF.Views.TelerikCustom;
using Telerik.Windows;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.GridView;
using Telerik.Windows.DragDrop;
using DragEventArgs = Telerik.Windows.DragDrop.DragEventArgs;

namespace Pelviria.Pro.WPF.Views.Purchases.PurchaseEditor
{
    /// <summary>
    /// Interaction logic for PurchaseDetailsProductsView.xaml
    /// </summary>
    public partial class PurchaseDetailsProductsView : UserControl
    {
        /// <summary>
        /// Set only while OnCellValidating commits a row itself, so the validation that commit
        /// triggers returns at once instead of running again.
        /// </summary>
        private bool isManualCommitEdit;
        /// <summary>
        /// Only builds the XAML: ViewModel stays unset and no reorder or drag-drop handlers are
        /// registered.
        /// </summary>
        public PurchaseDetailsProductsView()
        {
            InitializeComponent();
        }

        public PurchaseDetailsProductsView(PurchaseDetailsProductsViewModel viewModel)
        {
            InitializeComponent();
            // DataContext is the same instance, so XAML bindings and the code-behind calls reach
            // one view model.
            ViewModel = viewModel;
            DataContext = viewModel;
            GenericRowReorderBehavior.SetIsEnabled(PurchaseDetailsGridView, true);
            // AfterRowMoved is reached through the type name, so it is a static event; OnUnloaded
            // detaches it so the static event no longer references this control.
            GenericRowReorderBehavior.AfterRowMoved += RowReorderBehaviorOnAfterRowMoved;
            DragDropManager.AddDropHandler(PurchaseDetailsGridView, OnDrop);
            DragDropManager.AddDragOverHandler(PurchaseDetailsGridView, OnDragOver);
        }

        public PurchaseDetailsProductsViewModel ViewModel { get; set; }

        /// <summary>
        /// Shows the Copy cursor only when the first dragged string looks like a stock item, and
        /// None for everything else, assemblies included.
        /// </summary>
        private void OnDragOver(object sender, DragEventArgs e)
        {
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
        /// Does not repeat the drag-over check and tests every item separately with an exact,
        /// case-sensitive "Stock" prefix. For example, "Stock:42" calls AddProduct(42), while an id
        /// that is not numeric makes Convert.ToInt32 throw.
        /// </summary>
        private void OnDrop(object sender, DragEventArgs e)
        {
            var data = GetDraggedItems(e);
            foreach (var draggedItem in data)
            {
                var dragInfo = draggedItem.Split(':');
                if (dragInfo[0] == "Stock")
                    ViewModel.AddProduct(Convert.ToInt32(dragInfo[1]));
            }
        }

        /// <summary>
        /// Looks only at the first dragged string, lower-cased. The assembly test comes first, so a
        /// string containing both "isassembly" and "stock" is rejected.
        /// </summary>
        private bool IsDraggedItemPelviriaProduct(DragEventArgs e)
        {
            var dragData = GetDraggedItems(e);

            if (!dragData.Any())
                return false;

            if (dragData[0].ToLower().Contains("isassembly"))
                return false;

            //stock
            if (dragData[0].ToLower().Contains("stock"))
                return true;

            return false;
        }

        private List<string> GetDraggedItems(DragEventArgs e)
        {
            // Assumes the drag payload is a WPF DataObject; any other type makes this cast throw.
            var dataObject = (DataObject)e.Data;
            if (dataObject.GetDataPresent("System.Collections.ArrayList"))
            {
                var dataList = (ArrayList)dataObject.GetData("System.Collections.ArrayList");
                // Every element must be a string, or Cast<string> throws while the list is built.
                if (dataList != null) return dataList.Cast<string>().ToList();
            }
            // A missing format or a null list gives an empty list, which callers treat as "nothing
            // to accept".
            return new List<string>();
        }

        /// <summary>
        /// Combo box editors open their drop-down as soon as they take focus, so one click both
        /// enters edit and shows the choices.
        /// </summary>
        private void RadGridView_PreparingCellForEdit(object sender, GridViewPreparingCellForEditEventArgs e)
        {
            var comboBox = e.EditingElement as RadComboBox;
            if (comboBox != null)
            {
                comboBox.OpenDropDownOnFocus = true;
            }
        }

        private void RadGridView_PreparedCellForEdit(object sender, GridViewPreparingCellForEditEventArgs e)
        {
            var comboBox = e.EditingElement as RadComboBox;
            if (comboBox != null)
            {
                // A new handler is attached each time a combo cell is prepared for editing. It
                // commits the cell as soon as an item is selected, without waiting for Enter.
                comboBox.SelectionChanged += delegate (object s, SelectionChangedEventArgs a)
                {
                    //If the values are different we want to commit whenever the user changes a value
                    //Even without pressing return key.
                    if (a.AddedItems.Count > 0)
                    {
                        // OriginalSource is the combo box, so walking up to its GridViewCell finds
                        // the cell that must be committed.
                        var cell = (a.OriginalSource as RadComboBox).ParentOfType<GridViewCell>();
                        cell.CommitEdit();
                    }
                };
            }
        }

        /// <summary>
        /// Tells the view model after a drag reorder so it can apply the new row order.
        /// </summary>
        private void RowReorderBehaviorOnAfterRowMoved(object sender, System.EventArgs e)
        {
            ViewModel.RowOrderChanged();
        }

        private static bool ValidateDescription(string Description)
        {
            return !string.IsNullOrEmpty(Description);
        }

        /// <summary>
        /// Shows the validation message as the cell's tooltip; RestoreCell clears it when the value
        /// passes.
        /// </summary>
        private void MarkCell(Control cell, string validationText)
        {
            cell.SetValue(ToolTipService.ToolTipProperty, validationText);
        }

        private void RestoreCell(Control cell)
        {
            cell.SetValue(ToolTipService.ToolTipProperty, null);
        }

        /// <summary>
        /// While true, OnSelectionChanging cancels every selection change, so the user cannot leave
        /// the current row.
        /// </summary>
        public bool HasErrors { get; set; }

        private void PurchaseDetailsGridView_OnRowValidating(object sender, GridViewRowValidatingEventArgs e)
        {
            // New rows and a closing window skip validation, so a blank new row can be added and
            // closing is never blocked.
            if (e.EditOperationType == GridViewEditOperationType.Insert || ViewModel.WindowClosing)
            {
                e.ValidationResults.Clear();
                e.IsValid = true;
                return;
            }

            e.ValidationResults.Clear();
            e.IsValid = true;

            // Rows whose item is not an IPurchaseDetail pass validation unchanged.
            var item = ((RadRowItem)e.Row).Item as IPurchaseDetail;

            if (item == null)
                return;

            if (string.IsNullOrEmpty(item.Description))
            {
                MessageBox.Show("Description cannot be blank. Press [Esc] to cancel.", "Data Error",
                    MessageBoxButton.OK, MessageBoxImage.Hand);

                e.ValidationResults.Add(new GridViewCellValidationResult
                {
                    PropertyName = "Description",
                    ErrorMessage = $"Description cannot be blank. Press [Esc] to cancel."
                });
                // Marking the row invalid keeps it from committing until the description is filled
                // in or the edit is cancelled with Esc.
                e.IsValid = false;
            }
        }

        private void PurchaseDetailsGridView_OnSelectionChanging(object sender, SelectionChangingEventArgs e)
        {
            if (HasErrors)
            {
                e.Cancel = true;
            }
            else
            {
                (sender as RadGridView)?.CommitEdit();
            }
        }

        private void PurchaseDetailsGridView_OnAddingNewDataItem(object sender, GridViewAddingNewEventArgs e)
        {
            // New rows come from the view model instead of the grid's default item construction.
            var newDetail = ViewModel.CreateNewPurchaseDetail();
            e.NewObject = newDetail;
        }

        private void PurchaseDetailsGridView_OnCellValidating(object sender, GridViewCellValidatingEventArgs e)
        {
            if (isManualCommitEdit)
                return;

            var isValidEntry = true;
            var errorMessage = string.Empty;

            var item = ((RadRowItem)e.Row).Item as IPurchaseDetail;
            var currentCell = e.Cell;

            switch (currentCell.Column.UniqueName)
            {
                case "Description":
                    // A non-empty description commits the whole row at once. The flag makes the
                    // nested validation return early, and this path returns without setting
                    // e.IsValid, so the grid's default result stands.
                    if (!string.IsNullOrEmpty((string)e.NewValue))
                    {
                        var row = currentCell.ParentRow as GridViewRow;
                        isManualCommitEdit = true;
                        row?.CommitEdit();
                        isManualCommitEdit = false;
                        return;
                    }

                    break;
                case "SKU":
                    try
                    {
                        // Empty or unchanged values pass without a lookup; otherwise the view
                        // model's lookup result decides, and false means the SKU was not found.
                        isValidEntry = string.IsNullOrEmpty((string)e.NewValue)
                                       || e.NewValue == e.OldValue
                                       || ViewModel.PopulateProductFromSku((string)e.NewValue, item.Id);
                    }
                    catch (InvalidOperationException)
                    {
                        errorMessage += "The specified SKU is for an assembly." + System.Environment.NewLine + System.Environment.NewLine +
                                        "You cannot add an assembly to a purchase." + System.Environment.NewLine + System.Environment.NewLine +
                                        "Press [Esc] to cancel your changes.";
                        isValidEntry = false;
                        // Breaking here skips the not-found message, so only the assembly message
                        // is shown.
                        break;
                    }

                    if (!isValidEntry)
                    {
                        errorMessage += "The specified SKU could not be found." + System.Environment.NewLine + System.Environment.NewLine +
                                        "The SKU must be for a product that exists in Pelviria." + System.Environment.NewLine + System.Environment.NewLine +
                                        "Press [Esc] to cancel your changes.";
                    }

                    break;
                case "SupplierSku":

                    if (string.IsNullOrEmpty((string)e.NewValue) || e.NewValue == e.OldValue)
                    {
                        break;
                    }
                    else
                    {
                        try
                        {
                            var row = currentCell.ParentRow as GridViewRow;
                            var isRowRealised = false;

                            var rowParentItem = row?.Item;
                            // The row counts as realised only when its item is already in the
                            // grid's Items. If it is not, the pending edit is cancelled before the
                            // view model fills in the product.
                            if (rowParentItem != null && PurchaseDetailsGridView.Items.Contains(rowParentItem))
                            {
                                isRowRealised = true;
                            }

                            if (!isRowRealised)
                                row?.CancelEdit();

                            ViewModel.PopulateProductFromSupplierSku((string)e.NewValue, isRowRealised);
                        }
                        catch (Exception ex)
                        {
                            // Any exception from the supplier SKU lookup becomes the cell's error
                            // text.
                            errorMessage += ex.Message + System.Environment.NewLine + System.Environment.NewLine +
                                            "Press [Esc] to cancel your changes.";
                            isValidEntry = false;
                        }

                        break;
                    }

                case "ReceivedQty":

                    try
                    {
                        // The view model checks the received quantity, and an exception it throws
                        // marks the cell invalid with its message.
                        ViewModel.ReceivedQtyChanged(e.NewValue);
                    }
                    catch (Exception ex)
                    {
                        errorMessage += ex.Message + System.Environment.NewLine + System.Environment.NewLine +
                                        "Press [Esc] to cancel your changes.";
                        isValidEntry = false;
                    }

                    break;
            }

            // Columns with no case here stay valid and have any earlier tooltip cleared.
            if (!isValidEntry)
            {
                MarkCell(currentCell, errorMessage);
            }
            else
            {
                RestoreCell(currentCell);
            }

            e.ErrorMessage = errorMessage;
            e.IsValid = isValidEntry;
        }

        private void PurchaseDetailsGridView_OnRowEditEnded(object sender, GridViewRowEditEndedEventArgs e)
        {
            // Cancelling with Esc clears user-defined errors, so no stale error stays on the row.
            if (e.EditAction == GridViewEditAction.Cancel)
            {
                e.UserDefinedErrors.Clear();
            }
        }

        private void PurchaseDetailsGridView_OnPreviewKeyUp(object sender, KeyEventArgs e)
        {
            ViewModel.KeyUp(e);
        }

        private void PurchaseDetailsGridView_OnDeleting(object sender, GridViewDeletingEventArgs e)
        {
            // Only the first item's type decides the path. A detail-detail is deleted through the
            // view model; anything else deletes the view model's selected detail, not e.Items. A
            // false result cancels the grid's own delete.
            if (e.Items.FirstOrDefault() is PurchaseDetailDetail purchaseDetailDetail)
            {
                //purchase detail detail selected for delete
                var cancelDelete = !ViewModel.DeletePurchaseDetailDetail(purchaseDetailDetail);
                if (cancelDelete)
                {
                    e.Cancel = true;
                }
            }
            else
            {
                //try to delete the purchase detail
                var cancelDelete = !ViewModel.DeleteSelectedPurchaseDetail();
                if (cancelDelete)
                {
                    e.Cancel = true;
                }
            }
        }

        private void PurchaseDetailDetailsGridView_OnCellLoaded(object sender, CellEventArgs e)
        {
            // CellLoaded can fire more than once for the same cell, so both handlers are removed
            // first and each cell keeps exactly one double-click handler.
            e.Cell.RemoveHandler(PreviewMouseDoubleClickEvent, new MouseButtonEventHandler(QtyReceivedCellDoubleClick));
            e.Cell.RemoveHandler(PreviewMouseDoubleClickEvent, new MouseButtonEventHandler(OrderNoCellDoubleClick));
            // Only QtyReceived grid cells edit quantities; every other cell, including one that is
            // not a GridViewCell, opens the order.
            if (e.Cell is GridViewCell && e.Cell.Column.UniqueName == "QtyReceived")
            {
                e.Cell.AddHandler(PreviewMouseDoubleClickEvent, new MouseButtonEventHandler(QtyReceivedCellDoubleClick));
            }
            else
            {
                e.Cell.AddHandler(PreviewMouseDoubleClickEvent, new MouseButtonEventHandler(OrderNoCellDoubleClick));
            }
        }

        private void QtyReceivedCellDoubleClick(object sender, MouseButtonEventArgs e)
        {
            var cell = sender as GridViewCell;
            ViewModel.EditQtyReceived((PurchaseDetailDetail)cell?.ParentRow.Item);
            // Marking the event handled stops it from routing further once the view model has
            // acted.
            e.Handled = true;
        }

        private void OrderNoCellDoubleClick(object sender, MouseButtonEventArgs e)
        {
            var cell = sender as GridViewCell;
            ViewModel.OpenOrder((PurchaseDetailDetail)cell?.ParentRow.Item);
            e.Handled = true;
        }

        private void PurchaseDetailsGridView_OnMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            // Double-clicks on rows without OurSku, or with nothing selected, are ignored.
            if (string.IsNullOrEmpty(ViewModel.SelectedPurchaseDetail?.OurSku))
            {
                return;
            }

            ViewModel.PurchaseDetailDoubleClick();
        }

        private void PurchaseDetailsProductsView_OnUnloaded(object sender, RoutedEventArgs e)
        {
            // Undoes the constructor's registrations, then disposes the view model, which this
            // control treats as its own.
            GenericRowReorderBehavior.AfterRowMoved -= RowReorderBehaviorOnAfterRowMoved;
            DragDropManager.RemoveDropHandler(PurchaseDetailsGridView, OnDrop);
            DragDropManager.RemoveDragOverHandler(PurchaseDetailsGridView, OnDragOver);
            ViewModel.Dispose();
        }
    }
}
