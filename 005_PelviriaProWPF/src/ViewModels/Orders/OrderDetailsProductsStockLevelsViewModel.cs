using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using IXTETOR;
using static IXTETOR.Config.Products;
using static IXTETOR.Orders;
using IXTETOR.db;
using static IXTETOR.Products;

namespace Pelviria.Pro.WPF.ViewModels.Orders
{
    /// <summary>
    /// Wraps a WinForms products grid and its backing DataTable for one order, keeping allocation
    /// colours, the "Free" column and line statuses in step with stock control.
    /// </summary>
    public class OrderDetailsProductsStockLevelsViewModel
    {
        public OrderDetailStatusChangeTracker OrderDetailStatusChangeTracker { get; }

        private readonly DataGridView ProductsDataGridView;
        public DataTable ProductsDataTable { get; set; }
        public int OrderNo { get; set; }
        private StockControlModes StockControlMode;

        public OrderDetailsProductsStockLevelsViewModel(ref DataGridView productsDataGridView,
            ref DataTable productsDataTable, ref StockControlModes stockControlMode, int orderNo)
        {
            ProductsDataGridView = productsDataGridView;
            ProductsDataTable = productsDataTable;
            StockControlMode = stockControlMode;
            OrderNo = orderNo;

            // Status changes made here are recorded with their original value so they can be
            // written back through the callback if the caller backs out.
            OrderDetailStatusChangeTracker = new OrderDetailStatusChangeTracker(OrderDetailStatuschangeTrackerCallback);
        }

        private void OrderDetailStatuschangeTrackerCallback(int orderDetailId, int statusId)
        {
            IXTETOR.Orders.OrderDetails.UpdateStatus(orderDetailId, statusId);
        }

        /// <summary>
        /// Returns false without changing anything when auto stock control is on and any line is
        /// short of allocation; otherwise every line not already delivered or status 7 is marked
        /// delivered and its stock deducted.
        /// </summary>
        public bool DeliverAllProducts(ref ArrayList stockLevelChanges)
        {
            // If stock control mode is auto, check we have enough allocated to cover the delivery
            if (StockControlMode == StockControlModes.scmAutomatic)
                foreach (DataRow dr in ProductsDataTable.Rows)
                    if (ProductRequiresAllocation(dr))
                        return false;

            // We don't trust the inbuilt DataGridView statuses so loop through
            // the actual DataTable   and update them on the grid at the same time
            foreach (DataRow dr in ProductsDataTable.Rows)
                if (dr.RowState != DataRowState.Deleted)
                    if ((int)dr["StatusId"] != (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered
                        && (int)dr["StatusId"] != (int)Pelviria.Shared.Orders.OrderDetailStatus.Returned)
                    {
                        // The original status is recorded before it is overwritten, so a back-out
                        // can restore it.
                        OrderDetailStatusChangeTracker.AddOrderDetailStatusChange((int)dr["OrderDetailsId"],
                            (int)dr["StatusId"]);

                        dr["StatusId"] = (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered;

                        IXTETOR.Orders.OrderDetails.UpdateStatus((int)dr["OrderDetailsId"], (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered);

                        #region Adjust Stock Level

                        // Adjust the stock level for the physical products
                        IXTETOR.Products.UpdateStockLevel((int)dr["StockCode"], (int)dr["Quantity"] * -1, true);

                        #endregion Adjust Stock Level

                        // Update the grid
                        UpdateAllocationView(GetDataGridViewRowByDataTableRow(dr), null);

                        // For use by the orders grid with potential free stock discrepancies
                        stockLevelChanges.Add(new StockLevelChange((int)dr["StockCode"], (int)dr["Quantity"] * -1));
                    }

            return true;
        }

        /// <summary>
        /// Sends a single-entry allocation list for one order line to stock control.
        /// </summary>
        public void CommitAllocation(int sku, int orderDetailsId, int quantity)
        {
            var allocations = new List<StockControl.AllocationData>();
            var allocation = new StockControl.AllocationData
            {
                SKU = sku,
                OrderDetailsId = orderDetailsId,
                Quantity = quantity
            };
            allocations.Add(allocation);
            StockControl.UpdateAllocation(allocations);
        }

        /// <summary>
        /// Relies on the grid rows being in the same order as the DataTable rows; sorting or
        /// filtering the grid would return the wrong row.
        /// </summary>
        private DataGridViewRow GetDataGridViewRowByDataTableRow(DataRow dataTableRow)
        {
            var productDetailIndex = ProductsDataTable.Rows.Cast<DataRow>()
                .TakeWhile(r => r != dataTableRow)
                .Count(r => r.RowState != DataRowState.Deleted);
            return ProductsDataGridView.Rows[productDetailIndex];
        }

        /// <summary>
        /// True only for an allocatable, not-completed line whose allocated stock differs from its
        /// quantity; an over-allocation also counts as requiring allocation.
        /// </summary>
        public bool ProductRequiresAllocation(DataRow productDataRow)
        {
            // Service-only items are not allocatable
            if (!IsProductAllocatable(productDataRow)) return false;
           
            // Items that have been marked as completed do not require allocation
            if ((int)productDataRow["StatusId"] == 7) return false; //7 = Completed

            var allocatedStock = StockControl.AllocatedStockLevel((int)productDataRow["StockCode"], (int)productDataRow["OrderDetailsId"]);


            // If there's enough stock or it's not stock controlled just bail
            if ((int)productDataRow["Quantity"] == allocatedStock)
                return false;


            return true;
        }

        #region Check for delivered products

        public bool AnyProductsHaveBeenDelivered()
        {
            return ProductsDataGridView.Rows.Cast<DataGridViewRow>()
                               .Any(row => (int)row.Cells["StatusId"].Value == (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered);
        }

        /// <summary>
        /// An empty grid returns true.
        /// </summary>
        public bool AllProductsHaveBeenDeliveredOrReturned()
        {
            foreach (DataGridViewRow Row in ProductsDataGridView.Rows)
                switch ((int)Row.Cells["StatusId"].Value)
                {
                    case (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered:
                        break; //These are ok
                    case (int)Pelviria.Shared.Orders.OrderDetailStatus.Returned:
                        break; //These are ok
                    default: return false;
                }

            return true;
        }

        #endregion Check for delivered products

        #region Check allocatable

        /// <summary>
        /// A DBNull cell counts as not allocatable; any failure shows an error box and also returns
        /// false.
        /// </summary>
        public bool IsProductAllocatable(int dataGridViewRowIndex)
        {
            try
            {
                return ProductsDataGridView.Rows[dataGridViewRowIndex].Cells["Allocatable"].Value is DBNull
                    ? false
                    : (bool)ProductsDataGridView.Rows[dataGridViewRowIndex].Cells["Allocatable"].Value;
            }
            catch (Exception ex)
            {
                MessageBox.Show("Could not get IsProductAllocatable(int) - " + ex.Message,
                                "Error",
                                MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }

        /// <summary>
        /// Same rule as the grid overload, but read from the DataTable row.
        /// </summary>
        public bool IsProductAllocatable(DataRow productDataRow)
        {
            try
            {
                // This is only possible in the web shop logging order process.  At which point we create the cells
                // but we don't run the logic of checking allocatable.
                return productDataRow["Allocatable"] is DBNull 
                    ? false 
                    : (bool)productDataRow["Allocatable"];
            }
            catch (Exception ex)
            {
                MessageBox.Show("Could not get IsProductAllocatable(DataRow) - " + ex.Message,
                                "Error",
                                MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }

        #endregion Check allocatable

        #region Update Allocation

        /// <summary>
        ///     Just updates the colour of the current allocation and the "Free" column
        /// </summary>
        public void UpdateAllocationView(DataGridViewRow Row, List<FreeStockOrderDetailsData> productDetailsCache)
        {
            // Grids without an "Allocated" column have nothing to colour.
            if (!ProductsDataGridView.Columns.Contains("Allocated"))
            {
                return;
            }

            //don't update the allocatedview if theres no stock code
            if (Row.Cells["StockCode"].Value == DBNull.Value)
            {
                return;
            }

            //get the stock code
            int sku = (int) Row.Cells["StockCode"].Value;

            //create a cache
            DataCache dataCache = new DataCache(productDetailsCache);
            //Check allocatable 
            if (!dataCache.IsAllocatable(sku))
            {
                Row.Cells["Quantity"].Style.ForeColor = Color.Black;
                return;
            }

            //Convert the type of Allocatable
            if (Row.Cells["Allocatable"].ValueType == typeof(string))
            {
                Row.Cells["Allocatable"].ValueType = typeof(decimal);
                Row.Cells["Allocatable"].Value = 0;
                Row.Cells["Allocated"].Style.ForeColor = Color.Black;
            }



            //Check if N/A
            if (!Helpers.IsDBNull(ProductsDataGridView.Rows[Row.Index].Cells["Allocated"].Value)
                && ProductsDataGridView.Rows[Row.Index].Cells["Allocated"].Value != null
                && ProductsDataGridView.Rows[Row.Index].Cells["Allocated"].Value.ToString() == "N/A")
            {
                Row.Cells["StockCode"].Style.ForeColor = Color.Purple;
            }

            // Check stock level on this SKU
            int stockLevel = dataCache.StockLevel(sku);

            // Set the free stock value to the current amount less the amount allocated to this order already...
            Row.Cells["Free"].Value = dataCache.FreeStockLevel(sku, OrderNo)
                - AmountOfStockAllocatedToThisOrderBySku((int)Row.Cells["StockCode"].Value) 
                + "/" + stockLevel;

            
            // Set the colour of the quantity value based on the allocated value
            Row.Cells["Quantity"].Style.ForeColor =
                (Convert.ToString(Row.Cells["Allocated"].Value) == "N/A" ? 0 : Convert.ToInt32(Row.Cells["Allocated"].Value))
                    < Convert.ToInt32(Row.Cells["Quantity"].Value) ? Color.Red : Color.Green;

            // Check if delivered - if so apply strikethrough and gray it out...
            if (IsElementsStatusDelivered(Row))
            {
                // Strikethrough...
                var f = new Font(ProductsDataGridView.Font, FontStyle.Strikeout);
                Row.Cells["Allocated"].Style.Font = f;
                Row.Cells["Allocated"].Style.ForeColor = Color.Gray;
            }
            else
            {
                var regularFont = new Font(ProductsDataGridView.Font, FontStyle.Regular);
                Row.Cells["Allocated"].Style.Font = regularFont;
                Row.Cells["Allocated"].Style.ForeColor = Color.Black;
            }
        }
        #region Helper classes

        /// <summary>
        /// Answers stock questions from a preloaded list when it holds the SKU or order line, and
        /// falls back to a database call per query otherwise.
        /// </summary>
        public class DataCache
        {
            private List<FreeStockOrderDetailsData> Cache;

            public DataCache(List<FreeStockOrderDetailsData> productDetailsCache)
            {
                Cache = productDetailsCache;
            }

            public bool IsAllocatable(int sku)
            {
                if (Cache?.Any(x => x.SKU == sku) == true)
                {
                    return Cache?.FirstOrDefault(x => x.SKU == sku)?.IsAllocatable ?? false;
                }

                return IXTETOR.Products.StockControlEnabled(sku);
            }
            public int FreeStockLevel(int sku, int excludeOrderNo)
            {
                if (Cache?.Any(x => x.SKU == sku) == true)
                {
                    return Cache?.FirstOrDefault(x => x.SKU == sku)?.FreeStockLevel ?? 0;
                }

                return StockControl.FreeStockLevel(sku, excludeOrderNo);
            }
            public int StockLevel(int sku)
            {
                if (Cache?.Any(x => x.SKU == sku) == true)
                {
                    return Cache?.FirstOrDefault(x => x.SKU == sku)?.StockLevel ?? 0;
                }

                return IXTETOR.Products.StockLevel(sku);
            }

            /// <summary>
            /// Matched by order line rather than SKU, since one SKU can sit on several lines with
            /// different allocations.
            /// </summary>
            public int AllocatedStockLevel(int sku, int orderDetailsId)
            {
                if (Cache?.Any(x => x.OrderDetailsId == orderDetailsId) == true)
                {
                    return Cache?.FirstOrDefault(x => x.OrderDetailsId == orderDetailsId)?.AllocatedStock ?? 0;
                }

                return StockControl.AllocatedStockLevel(sku, orderDetailsId);
            }
        }
        public class StockLevelChange
        {
            /// <summary>
            ///     Just informs the orders grid what to mod by
            /// </summary>
            public int Qty { get; set; }

            /// <summary>
            ///     SKU to process against
            /// </summary>
            public int Sku { get; set; }

            public StockLevelChange(int sku, int qty)
            {
                Qty = qty;
                Sku = sku;
            }
        }

        #endregion

        /// <summary>
        /// While the status combo is open the cell still holds the old value, so the editing
        /// control's selection is read instead to reflect the change live.
        /// </summary>
        public bool IsElementsStatusDelivered(DataGridViewRow Row)
        {
            //As always, wanky workaround to grasp the data of the cell as soon as we open up the box...
            //Causes controlflow issues, but if we don't do it this way, we won't be able to check live for clear indicator of delivered row
            if (Row.Cells["StatusId"].IsInEditMode && ProductsDataGridView.EditingControl is DataGridViewComboBoxEditingControl)
            {
                DataGridViewComboBoxEditingControl control = (DataGridViewComboBoxEditingControl)ProductsDataGridView.EditingControl;

                //check if manual status update or normal
                const int deliveredStatusId = (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered;
                int statusIdAsInteger = 0;

                //if integer then its manual
                if (int.TryParse(control.SelectedValue.ToString(), out statusIdAsInteger))
                    return statusIdAsInteger == deliveredStatusId;

                //otherwise it is the normal status
                IXTETOR.Orders.OrderDetails.StatusData status = (IXTETOR.Orders.OrderDetails.StatusData)control.SelectedValue;
                return (status.StatusId == deliveredStatusId);
            }
            else
                return (int)Row.Cells["StatusId"].Value == (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered;
        }

        /// <summary>
        /// Sums the Allocated cells of undelivered lines with this SKU; cells that are not whole
        /// numbers are counted as 0.
        /// </summary>
        public int AmountOfStockAllocatedToThisOrderBySku(int Sku)
        {
            int StockDeducted = 0;

            foreach (DataGridViewRow dgvr in ProductsDataGridView.Rows)
                if (dgvr.Cells["StockCode"].Value != DBNull.Value)
                {
                    if ((int)dgvr.Cells["StockCode"].Value == Sku)
                    {
                        if (!IsElementsStatusDelivered(dgvr))
                        {
                            // Check the value for failure...
                            int n = 0;
                            int.TryParse((dgvr.Cells["Allocated"].Value != null ? dgvr.Cells["Allocated"].Value.ToString() : null), out n);
                            if (n != 0)
                                StockDeducted += Convert.ToInt32(dgvr.Cells["Allocated"].Value);
                        }
                    }
                }

            return StockDeducted;
        }

        #endregion Update Allocation
    }
}
