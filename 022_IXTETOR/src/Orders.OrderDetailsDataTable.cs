/*
 * A typed DataTable for order detail lines. The constructor fixes the column names and types. The
 * GetRowType and NewRowFromBuilder overrides make each row the table builds an OrderDetailDataRow.
 * Each row change is raised a second time through OrderDetailRowChanged with typed event
 * arguments. Callers get a row from GetNewRow, fill it and pass it to Add; the indexer returns the
 * same row type.
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace IXTETOR
{
    public static partial class Orders
    {
        /// <summary>
        /// Holds the action and the typed row for one change. Both are set once in the constructor
        /// and are exposed read-only.
        /// </summary>
        public class OrderDetailRowChangedEventArgs
        {
            protected DataRowAction DataRowAction;
            protected OrderDetailDataRow DataRow;
            public DataRowAction Action { get { return DataRowAction; } }
            public OrderDetailDataRow Row { get { return DataRow; } }

            public OrderDetailRowChangedEventArgs(DataRowAction action, OrderDetailDataRow row)
            {
                DataRowAction = action;
                DataRow = row;
            }
        }

        public class OrderDetailsDataTable : DataTable
        {
            /// <summary>
            /// Raised after every row change, and only after the base RowChanged handlers have run.
            /// </summary>
            public event OrderDetailRowChangedDlgt OrderDetailRowChanged;

            /// <summary>
            /// Casts the row at idx. An idx outside the row count throws from Rows. The cast holds
            /// for any row this table built.
            /// </summary>
            public OrderDetailDataRow this[int idx] { get { return (OrderDetailDataRow)Rows[idx]; } }

            public OrderDetailsDataTable()
            {
                // A new DataColumn already has AllowDBNull set to true. The AllowDBNull
                // assignments below therefore keep the default. Columns without one, such as
                // OrderDetailsId, StatusId and the string columns, also accept DBNull.
                this.Columns.Add(new DataColumn("OrderDetailsId", typeof(System.Int32)));
                DataColumn orderNoCol = new DataColumn("OrderNo", typeof(System.Int32));
                { orderNoCol.AllowDBNull = true; };
                this.Columns.Add(orderNoCol);
                this.Columns.Add(new DataColumn("Manufacturer", typeof(System.String)));
                this.Columns.Add(new DataColumn("ElementDescription", typeof(System.String)));
                DataColumn stockCodeCol = new DataColumn("StockCode", typeof(System.Int32));
                { stockCodeCol.AllowDBNull = true; };
                this.Columns.Add(stockCodeCol);
                DataColumn qtyCol = new DataColumn("Quantity", typeof(System.Int32));
                { qtyCol.AllowDBNull = true; };
                this.Columns.Add(qtyCol);
                DataColumn freeCol = new DataColumn("Free", typeof(System.String));
                { freeCol.AllowDBNull = true; };
                this.Columns.Add(freeCol);
                DataColumn stockLevelCol = new DataColumn("StockLevel", typeof(System.Int32));
                { stockLevelCol.AllowDBNull = true; };
                this.Columns.Add(stockLevelCol);
                // UnitPrice, BuyPrice and TaxRate are double rather than decimal, so prices read
                // from them carry binary floating-point rounding.
                DataColumn unitPriceCol = new DataColumn("UnitPrice", typeof(System.Double));
                { unitPriceCol.AllowDBNull = true; };
                this.Columns.Add(unitPriceCol);
                DataColumn buyPriceCol = new DataColumn("BuyPrice", typeof(System.Double));
                { buyPriceCol.AllowDBNull = true; };
                this.Columns.Add(buyPriceCol);
                this.Columns.Add(new DataColumn("StatusId", typeof(System.Int32)));
                this.Columns.Add(new DataColumn("Spare", typeof(System.String)));
                this.Columns.Add(new DataColumn("TaxCode", typeof(System.String)));
                DataColumn taxRateCol = new DataColumn("TaxRate", typeof(System.Double));
                { taxRateCol.AllowDBNull = true; };
                this.Columns.Add(taxRateCol);
                DataColumn taxIdCol = new DataColumn("TaxId", typeof(System.Int32));
                { taxIdCol.AllowDBNull = true; };
                this.Columns.Add(taxIdCol);
                this.Columns.Add(new DataColumn("Comments", typeof(System.String)));
                DataColumn allocatableCol = new DataColumn("Allocatable", typeof(System.Boolean));
                { allocatableCol.AllowDBNull = true; };
                this.Columns.Add(allocatableCol);
                DataColumn parentIdCol = new DataColumn("ParentId", typeof(System.Int32));
                { parentIdCol.AllowDBNull = true; };
                this.Columns.Add(parentIdCol);
                DataColumn exParentIdCol = new DataColumn("ExParentId", typeof(System.Int32));
                { exParentIdCol.AllowDBNull = true; };
                this.Columns.Add(exParentIdCol);
                DataColumn exOrderDetailsId = new DataColumn("ExOrderDetailsId", typeof(System.Int32));
                { exOrderDetailsId.AllowDBNull = true; };
                this.Columns.Add(exOrderDetailsId);
                DataColumn sortOrderCol = new DataColumn("SortOrder", typeof(System.Int32));
                { sortOrderCol.AllowDBNull = true; };
                this.Columns.Add(sortOrderCol);
            }

            /// <summary>
            /// The row should come from GetNewRow on this table. DataRowCollection.Add throws if
            /// the row already belongs to a table, and raises RowChanged with action Add.
            /// </summary>
            public void Add(OrderDetailDataRow row)
            {
                Rows.Add(row);
            }

            /// <summary>
            /// Rows.Remove deletes the row and accepts that deletion at once. No Deleted row is
            /// left behind, so GetChanges will not report it.
            /// </summary>
            public void Remove(OrderDetailDataRow row)
            {
                Rows.Remove(row);
            }

            /// <summary>
            /// The new row is detached and only joins the table when it is passed to Add.
            /// </summary>
            public OrderDetailDataRow GetNewRow()
            {
                return (OrderDetailDataRow)NewRow();
            }

            protected override Type GetRowType()
            {
                return typeof(OrderDetailDataRow);
            }

            /// <summary>
            /// NewRow calls this to build each row, which is what keeps every cast in this class
            /// valid.
            /// </summary>
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new OrderDetailDataRow(builder);
            }

            /// <summary>
            /// The base call runs first, so plain RowChanged subscribers see the change before
            /// typed subscribers do.
            /// </summary>
            protected override void OnRowChanged(DataRowChangeEventArgs e)
            {
                base.OnRowChanged(e);
                var args = new OrderDetailRowChangedEventArgs(e.Action, (OrderDetailDataRow)e.Row);
                OnPersonRowChanged(args);
            }

            /// <summary>
            /// Does nothing when no handler is attached.
            /// </summary>
            protected virtual void OnPersonRowChanged(OrderDetailRowChangedEventArgs args)
            {
                if (OrderDetailRowChanged != null)
                {
                    OrderDetailRowChanged(this, args);
                }
            }
        }
    }
}
