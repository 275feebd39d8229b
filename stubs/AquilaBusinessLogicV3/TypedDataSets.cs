// The maker's AquilaBusinessLogicV3 library, not in this repository; written from its callers. Its typed DataSets:
// plain DataSets holding the tables, columns and row properties their callers read. dsOrder and dsOrderElements are
// the report forms' data sources, whose callers set only the DataSet's own properties.
using System;
using System.Data;

namespace AquilaBusinessLogicV3
{
    internal static class TypedRow
    {
        /// <summary>A typed column read: an empty (DBNull) value throws, as in a generated typed DataSet.</summary>
        public static T Get<T>(DataRow row, string column)
        {
            var value = row[column];
            if (value is DBNull)
                throw new StrongTypingException("The value for column '" + column + "' in table '" + row.Table.TableName + "' is DBNull.");
            return (T)value;
        }

        public static DataTable AddColumns(DataTable table, params object[] nameTypePairs)
        {
            for (int i = 0; i + 1 < nameTypePairs.Length; i += 2)
                table.Columns.Add((string)nameTypePairs[i], (Type)nameTypePairs[i + 1]);
            return table;
        }
    }

    public class dsOrder : DataSet
    {
        public dsOrder() { DataSetName = "dsOrder"; }
    }

    public class dsOrderElements : DataSet
    {
        public dsOrderElements() { DataSetName = "dsOrderElements"; }
    }

    /// <summary>One product (ITEMS row) as the stock label prints it.</summary>
    public class dsItem : DataSet
    {
        public dsItem()
        {
            DataSetName = "dsItem";
            ITEMS = new ITEMSDataTable();
            Tables.Add(ITEMS);
        }

        public ITEMSDataTable ITEMS { get; }

        public class ITEMSDataTable : DataTable
        {
            public ITEMSDataTable() : base("ITEMS")
            {
                TypedRow.AddColumns(this, "STOCK_CODE", typeof(int), "DESCRIPTION", typeof(string), "MAUN_ID", typeof(int),
                    "EAN_CODE", typeof(string), "COST_PRICE", typeof(decimal), "Retail_Margin", typeof(decimal), "TaxId", typeof(int));
            }

            protected override Type GetRowType() => typeof(ITEMSRow);
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) => new ITEMSRow(builder);
        }

        public class ITEMSRow : DataRow
        {
            internal ITEMSRow(DataRowBuilder builder) : base(builder) { }

            /// <summary>
            /// The typed columns of this row are read-only in this stub; a generated typed row also
            /// has a setter for each.
            /// </summary>
            public int STOCK_CODE => TypedRow.Get<int>(this, "STOCK_CODE");
            public string DESCRIPTION => TypedRow.Get<string>(this, "DESCRIPTION");
            public int MAUN_ID => TypedRow.Get<int>(this, "MAUN_ID");
            public string EAN_CODE => TypedRow.Get<string>(this, "EAN_CODE");
            public decimal COST_PRICE => TypedRow.Get<decimal>(this, "COST_PRICE");
            public decimal Retail_Margin => TypedRow.Get<decimal>(this, "Retail_Margin");
            public int TaxId => TypedRow.Get<int>(this, "TaxId");
        }
    }

    /// <summary>A supplier's products with their supplier codes and cost prices, for the price check.</summary>
    public class dsPriceChecker : DataSet
    {
        public dsPriceChecker()
        {
            DataSetName = "dsPriceChecker";
            ITEMS = new ITEMSDataTable();
            Tables.Add(ITEMS);
        }

        public ITEMSDataTable ITEMS { get; }

        public class ITEMSDataTable : DataTable
        {
            public ITEMSDataTable() : base("ITEMS")
            {
                TypedRow.AddColumns(this, "STOCK_CODE", typeof(int), "VENDOR_STOCK_CODE", typeof(string),
                    "COST_PRICE", typeof(decimal), "PRICE_CHANGE_DATE", typeof(DateTime));
                PrimaryKey = new[] { Columns["STOCK_CODE"] };
            }

            protected override Type GetRowType() => typeof(ITEMSRow);
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) => new ITEMSRow(builder);
        }

        public class ITEMSRow : DataRow
        {
            internal ITEMSRow(DataRowBuilder builder) : base(builder) { }

            public int STOCK_CODE => TypedRow.Get<int>(this, "STOCK_CODE");
            public string VENDOR_STOCK_CODE => TypedRow.Get<string>(this, "VENDOR_STOCK_CODE");
            /// <summary>
            /// Only this column has an Is…Null check in this stub, unlike a generated typed row,
            /// which has one for each nullable column.
            /// </summary>
            public bool IsVENDOR_STOCK_CODENull() => IsNull("VENDOR_STOCK_CODE");

            public decimal COST_PRICE
            {
                get => TypedRow.Get<decimal>(this, "COST_PRICE");
                set => this["COST_PRICE"] = value;
            }

            public DateTime PRICE_CHANGE_DATE
            {
                get => TypedRow.Get<DateTime>(this, "PRICE_CHANGE_DATE");
                set => this["PRICE_CHANGE_DATE"] = value;
            }
        }
    }

    /// <summary>An order's lines in brief: each product and the quantity ordered.</summary>
    public class dsGetOrderElementsBrief : DataSet
    {
        public dsGetOrderElementsBrief()
        {
            DataSetName = "dsGetOrderElementsBrief";
            GetOrderElementsBrief = new GetOrderElementsBriefDataTable();
            Tables.Add(GetOrderElementsBrief);
        }

        public GetOrderElementsBriefDataTable GetOrderElementsBrief { get; }

        public class GetOrderElementsBriefDataTable : DataTable
        {
            public GetOrderElementsBriefDataTable() : base("GetOrderElementsBrief")
            {
                TypedRow.AddColumns(this, "Stock_Code", typeof(int), "Quantity", typeof(int));
            }

            protected override Type GetRowType() => typeof(GetOrderElementsBriefRow);
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) => new GetOrderElementsBriefRow(builder);
        }

        public class GetOrderElementsBriefRow : DataRow
        {
            internal GetOrderElementsBriefRow(DataRowBuilder builder) : base(builder) { }

            public int Stock_Code => TypedRow.Get<int>(this, "Stock_Code");
            public int Quantity => TypedRow.Get<int>(this, "Quantity");
        }
    }
}
