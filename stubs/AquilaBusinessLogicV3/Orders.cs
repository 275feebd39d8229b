// The maker's AquilaBusinessLogicV3 library (AquilaBusinessLogicV3.Order, Orders, Finance), not in this repository;
// written from its callers: orders (ORDERS), their lines (ORDER_ELEMENTS) and payments (ORDER_PAYMENTS) in the shop
// database, with the stock they take from ITEMS.
using System;
using System.Data;
using System.Data.SqlClient;

namespace AquilaBusinessLogicV3
{
    public class Orders : DataLayer
    {
        public int GetOrderCount() => Convert.ToInt32(Scalar("SELECT COUNT(*) FROM ORDERS"));

        /// <summary>One order with its customer's names, as the order list shows it; the caller reads and closes it.</summary>
        public SqlDataReader GetSingleOrder(int orderNo)
        {
            return Command("SELECT o.ORDER_NO, o.DATE_PLACED, c.Company, c.FIRST_NAME, c.Surname, o.ORDER_STATUS, o.COMMENTS, o.PAID, o.INVOICED " +
                           "FROM ORDERS o LEFT JOIN CUSTOMERS c ON c.CUSTOMER_ID = o.CUSTOMER_ID WHERE o.ORDER_NO = @OrderNo",
                           "@OrderNo", orderNo).ExecuteReader();
        }
    }

    public class Order : DataLayer
    {
        /// <summary>The sum of the order's lines (quantity times unit price).</summary>
        public decimal GetOrderTotal(int orderNo) =>
            Convert.ToDecimal(Scalar("SELECT ISNULL(SUM(QUANTITY * UNIT_PRICE), 0) FROM ORDER_ELEMENTS WHERE ORDER_NO = @OrderNo", "@OrderNo", orderNo));

        /// <summary>What has been paid towards the order so far, of every tender.</summary>
        public decimal GetOrderDeposit(int orderNo) =>
            Convert.ToDecimal(Scalar("SELECT ISNULL(SUM(CASH + CARD + CHEQUE + OTHER), 0) FROM ORDER_PAYMENTS WHERE ORDER_NO = @OrderNo", "@OrderNo", orderNo));

        public dsGetOrderElementsBrief GetOrderElementsBrief(int orderNo)
        {
            var ds = new dsGetOrderElementsBrief();
            Fill(ds.GetOrderElementsBrief,
                 "SELECT STOCK_CODE AS Stock_Code, SUM(QUANTITY) AS Quantity FROM ORDER_ELEMENTS " +
                 "WHERE ORDER_NO = @OrderNo AND STOCK_CODE IS NOT NULL GROUP BY STOCK_CODE", "@OrderNo", orderNo);
            return ds;
        }

        /// <summary>Marks the order's stock as taken from stock on hand.</summary>
        public void ChangeStockStatus(int orderNo) =>
            Execute("UPDATE ORDERS SET STOCK_TAKEN = 1 WHERE ORDER_NO = @OrderNo", "@OrderNo", orderNo);

        /// <summary>Takes the order's lines off stock on hand, once: an order whose stock is already taken is left alone.</summary>
        public void KnockOffStock(int orderNo)
        {
            using (var tx = Connection.BeginTransaction())
            {
                var cmd = Command("UPDATE i SET i.QTY_ON_HAND = i.QTY_ON_HAND - e.Quantity FROM ITEMS i " +
                                  "JOIN (SELECT STOCK_CODE, SUM(QUANTITY) AS Quantity FROM ORDER_ELEMENTS WHERE ORDER_NO = @OrderNo GROUP BY STOCK_CODE) e " +
                                  "ON e.STOCK_CODE = i.STOCK_CODE " +
                                  "WHERE EXISTS (SELECT 1 FROM ORDERS WHERE ORDER_NO = @OrderNo AND ISNULL(STOCK_TAKEN, 0) = 0); " +
                                  "UPDATE ORDERS SET STOCK_TAKEN = 1 WHERE ORDER_NO = @OrderNo", "@OrderNo", orderNo);
                cmd.Transaction = tx;
                using (cmd) cmd.ExecuteNonQuery();
                tx.Commit();
            }
        }

        /// <summary>Closes a fully paid order.</summary>
        public void CloseBackendOrder(int orderNo) =>
            Execute("UPDATE ORDERS SET PAID = 1, ORDER_STATUS = 'Completed' WHERE ORDER_NO = @OrderNo", "@OrderNo", orderNo);

        /// <summary>
        /// Makes a new order from an existing one: the same customer, details and lines, placed now and neither
        /// invoiced, paid nor with its stock taken; unless keepStatus, it starts "In Progress". Returns the new number.
        /// </summary>
        public int CopyOrder(int orderNo, bool keepStatus)
        {
            var order = FillWithKey("SELECT * FROM ORDERS WHERE ORDER_NO = @OrderNo", orderNo);
            if (order.Rows.Count == 0) throw new ArgumentException("Order " + orderNo + " does not exist");
            var lines = FillWithKey("SELECT * FROM ORDER_ELEMENTS WHERE ORDER_NO = @OrderNo", orderNo);

            using (var tx = Connection.BeginTransaction())
            {
                var row = order.Rows[0];
                row["DATE_PLACED"] = DateTime.Now;
                row["INVOICED"] = 0;
                row["PAID"] = 0;
                if (order.Columns.Contains("STOCK_TAKEN")) row["STOCK_TAKEN"] = 0;
                if (!keepStatus) row["ORDER_STATUS"] = "In Progress";
                int newOrderNo = Convert.ToInt32(Insert("ORDERS", row, tx));
                foreach (DataRow line in lines.Rows)
                {
                    line["ORDER_NO"] = newOrderNo;
                    Insert("ORDER_ELEMENTS", line, tx);
                }
                tx.Commit();
                return newOrderNo;
            }
        }

        /// <summary>The rows with their schema, so the generated (identity) columns are known.</summary>
        private DataTable FillWithKey(string sql, int orderNo)
        {
            var table = new DataTable();
            using (var cmd = Command(sql, "@OrderNo", orderNo))
            using (var adapter = new SqlDataAdapter(cmd) { MissingSchemaAction = MissingSchemaAction.AddWithKey })
                adapter.Fill(table);
            return table;
        }

        /// <summary>Inserts a copy of a row (all columns but the generated ones) and returns the new identity.</summary>
        private object Insert(string table, DataRow row, SqlTransaction tx)
        {
            var cmd = Command(string.Empty);
            cmd.Transaction = tx;
            var columns = new System.Collections.Generic.List<string>();
            foreach (DataColumn column in row.Table.Columns)
            {
                if (column.AutoIncrement || column.ReadOnly) continue;
                var name = "@p" + columns.Count;
                columns.Add("[" + column.ColumnName + "]");
                cmd.Parameters.AddWithValue(name, row[column]);
            }
            var names = new string[columns.Count];
            for (int i = 0; i < names.Length; i++) names[i] = "@p" + i;
            cmd.CommandText = "INSERT INTO " + table + " (" + string.Join(", ", columns) + ") VALUES (" + string.Join(", ", names) + "); SELECT SCOPE_IDENTITY()";
            using (cmd) return cmd.ExecuteScalar();
        }
    }

    public class Finance : DataLayer
    {
        /// <summary>Records a payment towards an order, by tender, taken by the given user now.</summary>
        public void InsertOrderPayment(int orderNo, decimal cash, decimal card, decimal cheque, decimal other, int userId) =>
            Execute("INSERT INTO ORDER_PAYMENTS (ORDER_NO, CASH, CARD, CHEQUE, OTHER, USER_ID, PAYMENT_DATE) " +
                    "VALUES (@OrderNo, @Cash, @Card, @Cheque, @Other, @UserId, GETDATE())",
                    "@OrderNo", orderNo, "@Cash", cash, "@Card", card, "@Cheque", cheque, "@Other", other, "@UserId", userId);
    }
}
