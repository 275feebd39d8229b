using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using IXTETOR;
using IXTETOR.db;
using static IXTETOR.Config.Products;
using static IXTETOR.Orders.OrderDetails;
using static IXTETOR.Products;

namespace Pelviria.Pro.WPF.ViewModels.Orders
{
    public class OrderDetailsProductsViewModel
    {
        #region Members

        // Instance members:
        private readonly DataGridView ProductsDataGridView;

        public DataTable ProductsDataTable { get; set; }

        private StockControlModes StockControlMode { get; set; }
        
        public int OrderNo { get; set; }

        #endregion

        #region Constructors

        public OrderDetailsProductsViewModel(ref DataGridView productsDataGridView, ref DataTable productsDataTable, ref StockControlModes stockControlMode, int orderNo)
        {
            ProductsDataGridView = productsDataGridView;

            ProductsDataTable = productsDataTable;

            StockControlMode = stockControlMode;

            OrderNo = orderNo;
        }

        #endregion

        #region Special Types

        public class StockLevelChange
        {
            public int Qty { get; set; }

            public int Sku { get; set; }

            public StockLevelChange(int sku, int qty)
            {
                this.Qty = qty;
                this.Sku = sku;
            }
        }

        #endregion

        /// <summary>
        /// Tries to deliver all the products in the Products DataGridView.
        /// </summary>
        /// <param name="stockLevelChanges"></param>
        /// <returns>False when the mode would prevent saving (ie. Manual with products needing allocation)</returns>
        public bool DeliverAllProducts(ref ArrayList stockLevelChanges)
        {

            //  Check mode:
            if (StockControlMode == StockControlModes.scmManual)
            {
                foreach (DataRow ProductRow in ProductsDataTable.Rows)
                { 
                    if (ProductRequiresAllocation(ProductRow))
                    {
                        return false;
                    }
                }
            }            
            
            // Set the product status to Delivered:
            foreach(DataRow ProductRow in ProductsDataTable.Rows)
            {
                if (ProductRow.RowState != DataRowState.Deleted && (int)ProductRow["StatusId"] != (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered && (int)ProductRow["StatusId"] != (int)Pelviria.Shared.Orders.OrderDetailStatus.Returned)
                {
                    ProductRow["StatusId"] = (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered;

                    IXTETOR.Products.UpdateStockLevel((int)ProductRow["StockCode"], (int)ProductRow["Quantity"] * -1, AddToExistingStockLevel: true);                    
                    UpdateAllocation(GetDataGridViewRowByDataTableRow(ProductRow));
                    stockLevelChanges.Add(new StockLevelChange((int)ProductRow["StockCode"], (int)ProductRow["Quantity"] * -1));
                }
            }

            return true;
        }

        /// <summary>
        /// Returns a System.Windows.Forms.DataGridViewRow by it's equivalent DataRow.
        /// </summary>
        /// <param name="dataTableRow">The DataRow to search by.</param>
        /// <returns>System.Windows.Forms.DataGridViewRow</returns>
        private DataGridViewRow GetDataGridViewRowByDataTableRow(DataRow dataTableRow)
        {
            foreach (DataGridViewRow gridRow in ProductsDataGridView.Rows)
            {
                DataRowView rowView = gridRow.DataBoundItem as DataRowView;
                if (rowView != null && rowView.Row == dataTableRow)
                {
                    return gridRow;
                }
            }

            int index = ProductsDataTable.Rows.IndexOf(dataTableRow);
            return ProductsDataGridView.Rows[index];
        }


        /// <summary>
        /// Determines if a product requires allocation (is Pelviria Smart and OrderDetailsId not equal to Quantity) from DataRow.
        /// </summary>
        /// <param name="productDataRow">The DataRow to search.</param>
        /// <returns>bool</returns>
        public bool ProductRequiresAllocation(DataRow productDataRow)
        {
            // Not allocatable, cancel:
            if (!IsProductAllocatable(productDataRow))
            {
                return false;
            }
            else
            {
                int allocatedAmount = StockControl.AllocatedStockLevel((int)productDataRow["StockCode"], (int)productDataRow["OrderDetailsId"]);

                // Fully allocated, no problem:
                if ((int)productDataRow["Quantity"] == allocatedAmount)
                {
                    return false;
                }
                else
                {
                    // There is a reason why we cannot fully allocate (Stock not in Free):
                    return true;
                }
            }
        }

        public bool AnyProductsHaveBeenDelivered()
        {
            foreach (DataGridViewRow row in ProductsDataGridView.Rows)
            {
                if ((int)row.Cells["StatusId"].Value == 5)
                {
                    return true;
                }
            }

            return false;
        }

        public bool AllProductsHaveBeenDeliveredOrReturned()
        {
            foreach (DataGridViewRow row in ProductsDataGridView.Rows)
            {
                if ((int)row.Cells["StatusId"].Value == 5 || (int)row.Cells["StatusId"].Value == 7)
                {
                    continue;
                }
                else
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Determines if a product is "Type of Stock - Pelviria Smart" from a Products DataGridViewRow.
        /// </summary>
        /// <param name="dataGridViewRowIndex">Index of row in ProductsDataGridView (Old Order structure product datagridview).</param>
        /// <returns></returns>
        public bool IsProductAllocatable(int dataGridViewRowIndex)
        {
            try
            {
                return StockControlEnabled((int)ProductsDataGridView.Rows[dataGridViewRowIndex].Cells["StockCode"].Value);
            }
            catch (Exception ex)
            {
                MessageBox.Show("Could not get IsProductAllocatable(int) - " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }


        /// <summary>
        /// Determines if a product is "Type of Stock - Pelviria Smart" from a Products DataGridViewRow.
        /// </summary>
        /// <param name="productDataRow">System.Data.DataRow of Products DataTable.</param>
        /// <returns></returns>
        public bool IsProductAllocatable(DataRow productDataRow)
        {
            try
            {
                return StockControlEnabled((int)productDataRow["StockCode"]);
            }
            catch (Exception ex)
            {
                MessageBox.Show("Could not get IsProductAllocatable(DataRow) - " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }

        /// <summary>
        /// Updates the "Allocated" and "Free" column values in the Products DataGridView
        /// </summary>
        /// <param name="Row">System.Windows.Forms.DataGridViewRow (Products with Old Order structure)</param>
        public void UpdateAllocation(DataGridViewRow Row)
        {
            if (!ProductsDataGridView.Columns.Contains("Allocated"))
            {
                return;
            }

            if (!IsProductAllocatable(Row.Index))
            {
                Row.Cells["Quantity"].Style.ForeColor = System.Drawing.Color.Black;
                return;
            }

            // Convert old orders 'N/A' to Zeros:
            if (Row.Cells["Allocatable"].ValueType == typeof(string))
            {
                Row.Cells["Allocatable"].ValueType = typeof(decimal);
                Row.Cells["Allocatable"].Value = 0;

                Row.Cells["Allocated"].Style.ForeColor = System.Drawing.Color.Black;
            }
            // End of conversion

            // Deal with N/A (could be type of stock changed):
            if (!Helpers.IsDBNull(ProductsDataGridView.Rows[Row.Index].Cells["Allocated"].Value) && ProductsDataGridView.Rows[Row.Index].Cells["Allocated"].Value != null && ProductsDataGridView.Rows[Row.Index].Cells["Allocated"].Value.ToString() == "N/A")
            {
                Row.Cells["StockCode"].Style.ForeColor = System.Drawing.Color.Purple;
            }
            // End of 'N/A' Block

            // Allocatable products:
            int freeStock = StockControl.FreeStockLevel((int)Row.Cells["StockCode"].Value, OrderNo);
            int stockLevel = StockLevel((int)Row.Cells["StockCode"].Value);
                        
            Row.Cells["Free"].Value = (freeStock - AmountOfStockAllocatedToThisOrderBySku((int)Row.Cells["StockCode"].Value)) + "/" + stockLevel;

            if ((Row.Cells["Allocated"].Value?.ToString() == "N/A" ? 0 : System.Convert.ToInt32(Row.Cells["Allocated"].Value)) < System.Convert.ToInt32(Row.Cells["Quantity"].Value))
            {
                Row.Cells["Quantity"].Style.ForeColor = System.Drawing.Color.Red;
            }
            else
            {
                Row.Cells["Quantity"].Style.ForeColor = System.Drawing.Color.Green;
            }

            // Set the allocated if stock status' number is 5:
            if (IsElementsStatusDelivered(Row) == true)
            {
                System.Drawing.Font newStrikeThroughFont = new System.Drawing.Font(ProductsDataGridView.Font, System.Drawing.FontStyle.Strikeout);
                Row.Cells["Allocated"].Style.Font = newStrikeThroughFont;
                Row.Cells["Allocated"].Style.ForeColor = System.Drawing.Color.Gray;
            }
            else
            {
                System.Drawing.Font newNormalFont = new System.Drawing.Font(ProductsDataGridView.Font, System.Drawing.FontStyle.Regular);
                Row.Cells["Allocated"].Style.Font = newNormalFont;
                Row.Cells["Allocated"].Style.ForeColor = System.Drawing.Color.Black;
            }
        }

        /// <summary>
        /// Determines if the Order Data Grid View's row status column is set to "Delivered".
        /// Make sure there is a column called "StatusId" within the DataGridView for this method to work.
        /// </summary>
        /// <param name="Row">The Row to be processed.</param>
        /// <returns>True if "Delivered". False otherwise</returns>
        public bool IsElementsStatusDelivered(DataGridViewRow Row)
        {
            // Is the row being edited and it's a combobox:
            if (Row.Cells["StatusId"].IsInEditMode && ProductsDataGridView.EditingControl is DataGridViewComboBoxEditingControl)
            {
                DataGridViewComboBoxEditingControl comboboxStatus = (DataGridViewComboBoxEditingControl)ProductsDataGridView.EditingControl;

                int statusNumber_Delivered = (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered;

                int status = 0;
               
                if (int.TryParse(comboboxStatus.SelectedValue.ToString(), out status))
                {
                    return status == statusNumber_Delivered;
                }
                else
                {
                    return ((StatusData)comboboxStatus.SelectedValue).StatusId == statusNumber_Delivered;
                }
                
            }
            else
            {
                return (int)Row.Cells["StatusId"].Value == (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered;
            }
        }

        public int AmountOfStockAllocatedToThisOrderBySku(int Sku)
        {
            int amount = 0;
            foreach (DataGridViewRow Row in ProductsDataGridView.Rows)
            {

                if ((int)Row.Cells["StockCode"].Value == Sku && !IsElementsStatusDelivered(Row))
                {
                    int getvalue = 0;
                    int.TryParse(Row.Cells["Allocated"].Value.ToString(), out getvalue);

                    if (getvalue != 0)
                    {
                        amount += System.Convert.ToInt32(Row.Cells["Allocated"].Value);
                    }                   
                }
            }
            return amount;
        }
    }
}
