/*
 * Holds product rows being staged for an import in a typed in-memory table, with one column per
 * product field and a companion Source column for most fields. ProductImportDataTable builds its
 * columns from a static name and type list and overrides the row factory, so every row it creates
 * is a ProductImportDataRow. ProductImportDataRow exposes each column as a property that reads
 * DBNull as empty text, null or false, and writes null numbers as DBNull. Whenever a row changes,
 * the table re-raises DataTable's own row-changed notification as ProductImportRowChanged,
 * carrying the typed row.
 */
using System;
using System.Data;

namespace IXTETOR
{

    public static partial class Products
    {
        public class Import
        {
            /// <summary>
            /// Handler signature for ProductImportRowChanged. The sender is typed as the import
            /// table rather than object, so handlers need no cast.
            /// </summary>
            public delegate void ProductImportRowChangedDlgt(ProductImportDataTable sender, ProductImportRowChangedEventArgs args);

            /// <summary>
            /// Carries the DataRowAction and the typed row of one change. Both are fixed at
            /// construction and exposed read-only.
            /// </summary>
            public class ProductImportRowChangedEventArgs
            {
                protected System.Data.DataRowAction DataRowAction;
                protected ProductImportDataRow DataRow;

                public System.Data.DataRowAction Action
                {
                    get { return DataRowAction; }
                }

                public ProductImportDataRow Row
                {
                    get { return DataRow; }
                }

                public ProductImportRowChangedEventArgs(System.Data.DataRowAction action, ProductImportDataRow row)
                {
                    DataRowAction = action;
                    DataRow = row;
                }
            }

            public class ProductImportDataTable : DataTable
            {
                /// <summary>
                /// Column definitions, added in this order, so column ordinals follow the list.
                /// Every row accessor looks its column up by the name given here, and DataRow
                /// throws on an unknown name, so a rename must be made in both places. ValueOrNull
                /// unboxes with the exact column type, so a getter's type argument must match the
                /// type listed here, for example decimal for CostPrice and int for StockLevel.
                /// Weight is kept as text.
                /// </summary>
                private static readonly (string Name, Type DataType)[] ImportColumns =
                {
                    ("Import", typeof(bool)),
                    ("Action", typeof(string)),
                    ("ImportStatus", typeof(string)),
                    ("ExistingProductSKU", typeof(string)),
                    ("Description", typeof(string)),
                    ("CostPrice", typeof(decimal)),
                    ("StockLevel", typeof(int)),
                    ("Category", typeof(string)),
                    ("Subcategory", typeof(string)),
                    ("OurSKU", typeof(string)),
                    ("EAN", typeof(string)),
                    ("Manufacturer", typeof(string)),
                    ("ManufacturerSKU", typeof(string)),
                    ("Supplier", typeof(string)),
                    ("SupplierSKU", typeof(string)),
                    ("RetailMargin", typeof(decimal)),
                    ("TradeMargin", typeof(decimal)),
                    ("TaxCode", typeof(string)),
                    ("Notes", typeof(string)),
                    ("ImportedProductId", typeof(int)),
                    ("DescriptionSource", typeof(string)),
                    ("CostPriceSource", typeof(string)),
                    ("CategorySource", typeof(string)),
                    ("SubcategorySource", typeof(string)),
                    ("OurSKUSource", typeof(string)),
                    ("EANSource", typeof(string)),
                    ("ManufacturerSource", typeof(string)),
                    ("ManufacturerSKUSource", typeof(string)),
                    ("SupplierSource", typeof(string)),
                    ("SupplierSKUSource", typeof(string)),
                    ("RetailMarginSource", typeof(string)),
                    ("TradeMarginSource", typeof(string)),
                    ("TaxCodeSource", typeof(string)),
                    ("StockLevelSource", typeof(string)),
                    ("NotesSource", typeof(string)),
                    ("Discontinued", typeof(bool)),
                    ("DiscontinuedSource", typeof(string)),
                    ("MinStockLevel", typeof(int)),
                    ("MinStockLevelSource", typeof(string)),
                    ("ReorderAmount", typeof(int)),
                    ("ReorderAmountSource", typeof(string)),
                    ("ReorderWhenLow", typeof(bool)),
                    ("ReorderWhenLowSource", typeof(string)),
                    ("Published", typeof(bool)),
                    ("PublishedSource", typeof(string)),
                    ("Allocatable", typeof(bool)),
                    ("AllocatableSource", typeof(string)),
                    ("Location", typeof(string)),
                    ("LocationSource", typeof(string)),
                    ("Weight", typeof(string)),
                    ("WeightSource", typeof(string)),
                    ("LoyaltyPoints", typeof(int)),
                    ("LoyaltyPointsSource", typeof(string)),
                    ("DiscontinueWhenOut", typeof(bool)),
                    ("DiscontinueWhenOutSource", typeof(string)),
                    ("RetailPriceIncVATSource", typeof(string)),
                    ("TradePriceIncVATSource", typeof(string)),
                    ("RetailPriceExVATSource", typeof(string)),
                    ("TradePriceExVATSource", typeof(string)),
                    ("TradePriceExVAT", typeof(decimal)),
                    ("TradePriceIncVAT", typeof(decimal)),
                    ("RetailPriceExVAT", typeof(decimal)),
                    ("RetailPriceIncVAT", typeof(decimal)),
                    ("Condition", typeof(string)),
                    ("ConditionSource", typeof(string)),
                    ("ConditionNotes", typeof(string)),
                    ("ConditionNotesSource", typeof(string)),
                    ("Tags", typeof(string)),
                    ("TagsSource", typeof(string)),
                };

                /// <summary>
                /// Raised after the base row-changed handling for every change the table reports,
                /// with the row already cast to ProductImportDataRow.
                /// </summary>
                public event ProductImportRowChangedDlgt ProductImportRowChanged;

                /// <summary>
                /// Typed indexer by position. The cast holds because GetRowType and
                /// NewRowFromBuilder make every row of this table a ProductImportDataRow.
                /// </summary>
                public ProductImportDataRow this[int idx]
                {
                    get { return (ProductImportDataRow)Rows[idx]; }
                }

                /// <summary>
                /// Adds the columns from ImportColumns in list order. A new table has no rows and
                /// no primary key.
                /// </summary>
                public ProductImportDataTable()
                {
                    foreach (var column in ImportColumns)
                        Columns.Add(new DataColumn(column.Name, column.DataType));
                }

                /// <summary>
                /// DataTable accepts only a row created by this same table, so rows for Add come
                /// from GetNewRow.
                /// </summary>
                public void Add(ProductImportDataRow row)
                {
                    Rows.Add(row);
                }

                public void Remove(ProductImportDataRow row)
                {
                    Rows.Remove(row);
                }

                /// <summary>
                /// Creates a detached typed row whose Import cell the row constructor has already
                /// set to false. The row joins the table only when it is passed to Add.
                /// </summary>
                public ProductImportDataRow GetNewRow()
                {
                    return (ProductImportDataRow)NewRow();
                }

                /// <summary>
                /// Tells DataTable which row class this table uses; together with NewRowFromBuilder
                /// it keeps NewRow and the typed casts in step.
                /// </summary>
                protected override Type GetRowType()
                {
                    return typeof(ProductImportDataRow);
                }

                protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
                {
                    return new ProductImportDataRow(builder);
                }

                /// <summary>
                /// base.OnRowChanged runs first, so plain RowChanged handlers see the change before
                /// ProductImportRowChanged handlers do. The cast of e.Row holds for the same reason
                /// as the indexer's.
                /// </summary>
                protected override void OnRowChanged(DataRowChangeEventArgs e)
                {
                    base.OnRowChanged(e);
                    var args = new ProductImportRowChangedEventArgs(e.Action, (ProductImportDataRow)e.Row);
                    OnPersonRowChanged(args);
                }

                /// <summary>
                /// Raises the typed event. The null-conditional skips the call when there are no
                /// subscribers.
                /// </summary>
                protected virtual void OnPersonRowChanged(ProductImportRowChangedEventArgs args)
                {
                    ProductImportRowChanged?.Invoke(this, args);
                }
            }

            /// <summary>
            /// Typed row whose properties read and write the table's columns by name. Rows are
            /// created by ProductImportDataTable, which passes in the DataRowBuilder the
            /// constructor needs.
            /// </summary>
            public class ProductImportDataRow : DataRow
            {
                /// <summary>
                /// Starts every new row with Import false, so the Import cell is never DBNull. That
                /// matters because the Import getter casts without a DBNull check.
                /// </summary>
                public ProductImportDataRow(DataRowBuilder builder) : base(builder)
                {
                    Import = false;
                }

                /// <summary>
                /// Text reader: a DBNull cell, as Helpers.IsDBNull judges it, becomes an empty
                /// string, and any other value is turned into text with ToString.
                /// </summary>
                private string TextOrEmpty(string column)
                {
                    return Helpers.IsDBNull(this[column]) ? string.Empty : this[column].ToString();
                }

                /// <summary>
                /// Nullable reader: DBNull becomes null; otherwise the boxed value is unboxed as
                /// T?. The unboxing works only when the column's type is exactly T.
                /// </summary>
                private T? ValueOrNull<T>(string column) where T : struct
                {
                    return Helpers.IsDBNull(this[column]) ? (T?)null : (T?)this[column];
                }

                /// <summary>
                /// Flag reader: DBNull reads as false, otherwise the stored bool is returned.
                /// </summary>
                private bool FlagOrFalse(string column)
                {
                    return !Helpers.IsDBNull(this[column]) && (bool)this[column];
                }

                /// <summary>
                /// Source columns are cast straight to string with no DBNull handling. A Source
                /// property must therefore be assigned before it is read: an unassigned cell holds
                /// DBNull, and the cast throws InvalidCastException.
                /// </summary>
                private string Source(string column)
                {
                    return (string)this[column];
                }

                /// <summary>
                /// Import, Action and ImportStatus also cast directly. Import reads without error
                /// on rows from GetNewRow because the constructor fills it, while Action and
                /// ImportStatus must be set before they are read.
                /// </summary>
                public bool? Import { get { return (bool?)this["Import"]; } set { this["Import"] = value; } }
                public string Action { get { return (string)this["Action"]; } set { this["Action"] = value; } }
                public string ImportStatus { get { return (string)this["ImportStatus"]; } set { this["ImportStatus"] = value; } }
                public string ExistingProductSKU { get { return TextOrEmpty("ExistingProductSKU"); } set { this["ExistingProductSKU"] = value; } }
                public string Description { get { return TextOrEmpty("Description"); } set { this["Description"] = value; } }
                /// <summary>
                /// Numeric setters box the value and fall back to DBNull. Null becomes DBNull and
                /// reads back as null, while 12.5m is stored as a decimal and reads back as 12.5m.
                /// </summary>
                public decimal? CostPrice { get { return ValueOrNull<decimal>("CostPrice"); } set { this["CostPrice"] = (object)value ?? DBNull.Value; } }
                public int? StockLevel { get { return ValueOrNull<int>("StockLevel"); } set { this["StockLevel"] = (object)value ?? DBNull.Value; } }
                public string Category { get { return TextOrEmpty("Category"); } set { this["Category"] = value; } }
                public string Subcategory { get { return TextOrEmpty("Subcategory"); } set { this["Subcategory"] = value; } }
                public string OurSKU { get { return TextOrEmpty("OurSKU"); } set { this["OurSKU"] = value; } }
                public string EAN { get { return TextOrEmpty("EAN"); } set { this["EAN"] = value; } }
                public string Manufacturer { get { return TextOrEmpty("Manufacturer"); } set { this["Manufacturer"] = value; } }
                public string ManufacturerSKU { get { return TextOrEmpty("ManufacturerSKU"); } set { this["ManufacturerSKU"] = value; } }
                public string Supplier { get { return TextOrEmpty("Supplier"); } set { this["Supplier"] = value; } }
                public string SupplierSKU { get { return TextOrEmpty("SupplierSKU"); } set { this["SupplierSKU"] = value; } }
                public decimal? RetailMargin { get { return ValueOrNull<decimal>("RetailMargin"); } set { this["RetailMargin"] = (object)value ?? DBNull.Value; } }
                public decimal? TradeMargin { get { return ValueOrNull<decimal>("TradeMargin"); } set { this["TradeMargin"] = (object)value ?? DBNull.Value; } }
                public string TaxCode { get { return TextOrEmpty("TaxCode"); } set { this["TaxCode"] = value; } }
                public int? ImportedProductId { get { return ValueOrNull<int>("ImportedProductId"); } set { this["ImportedProductId"] = (object)value ?? DBNull.Value; } }
                public string Notes { get { return TextOrEmpty("Notes"); } set { this["Notes"] = value; } }

                public string DescriptionSource { get { return Source("DescriptionSource"); } set { this["DescriptionSource"] = value; } }
                public string CostPriceSource { get { return Source("CostPriceSource"); } set { this["CostPriceSource"] = value; } }
                public string CategorySource { get { return Source("CategorySource"); } set { this["CategorySource"] = value; } }
                public string SubcategorySource { get { return Source("SubcategorySource"); } set { this["SubcategorySource"] = value; } }
                public string OurSKUSource { get { return Source("OurSKUSource"); } set { this["OurSKUSource"] = value; } }
                public string EANSource { get { return Source("EANSource"); } set { this["EANSource"] = value; } }
                public string ManufacturerSource { get { return Source("ManufacturerSource"); } set { this["ManufacturerSource"] = value; } }
                public string ManufacturerSKUSource { get { return Source("ManufacturerSKUSource"); } set { this["ManufacturerSKUSource"] = value; } }
                public string SupplierSource { get { return Source("SupplierSource"); } set { this["SupplierSource"] = value; } }
                public string SupplierSKUSource { get { return Source("SupplierSKUSource"); } set { this["SupplierSKUSource"] = value; } }
                public string RetailMarginSource { get { return Source("RetailMarginSource"); } set { this["RetailMarginSource"] = value; } }
                public string TradeMarginSource { get { return Source("TradeMarginSource"); } set { this["TradeMarginSource"] = value; } }
                public string TaxCodeSource { get { return Source("TaxCodeSource"); } set { this["TaxCodeSource"] = value; } }
                public string StockLevelSource { get { return Source("StockLevelSource"); } set { this["StockLevelSource"] = value; } }
                public string NotesSource { get { return Source("NotesSource"); } set { this["NotesSource"] = value; } }

                /// <summary>
                /// Boolean flags read DBNull as false, so an unset Discontinued cannot be told
                /// apart from false. DiscontinueWhenOut further down differs and keeps null.
                /// </summary>
                public bool Discontinued { get { return FlagOrFalse("Discontinued"); } set { this["Discontinued"] = value; } }
                public string DiscontinuedSource { get { return Source("DiscontinuedSource"); } set { this["DiscontinuedSource"] = value; } }
                /// <summary>
                /// Read like the other numeric fields, so DBNull here gives null.
                /// </summary>
                public int? MinStockLevel { get { return ValueOrNull<int>("MinStockLevel"); } set { this["MinStockLevel"] = (object)value ?? DBNull.Value; } }
                public string MinStockLevelSource { get { return Source("MinStockLevelSource"); } set { this["MinStockLevelSource"] = value; } }
                public int? ReorderAmount { get { return ValueOrNull<int>("ReorderAmount"); } set { this["ReorderAmount"] = (object)value ?? DBNull.Value; } }
                public string ReorderAmountSource { get { return Source("ReorderAmountSource"); } set { this["ReorderAmountSource"] = value; } }
                public bool ReorderWhenLow { get { return FlagOrFalse("ReorderWhenLow"); } set { this["ReorderWhenLow"] = value; } }
                public string ReorderWhenLowSource { get { return Source("ReorderWhenLowSource"); } set { this["ReorderWhenLowSource"] = value; } }
                public bool Published { get { return FlagOrFalse("Published"); } set { this["Published"] = value; } }
                public string PublishedSource { get { return Source("PublishedSource"); } set { this["PublishedSource"] = value; } }
                public bool Allocatable { get { return FlagOrFalse("Allocatable"); } set { this["Allocatable"] = value; } }
                public string AllocatableSource { get { return Source("AllocatableSource"); } set { this["AllocatableSource"] = value; } }
                public string Location { get { return TextOrEmpty("Location"); } set { this["Location"] = value; } }
                public string LocationSource { get { return Source("LocationSource"); } set { this["LocationSource"] = value; } }
                /// <summary>
                /// Weight is text in this table and is read through TextOrEmpty like the other
                /// string fields, not as a number.
                /// </summary>
                public string Weight { get { return TextOrEmpty("Weight"); } set { this["Weight"] = value; } }
                public string WeightSource { get { return Source("WeightSource"); } set { this["WeightSource"] = value; } }
                public int? LoyaltyPoints { get { return ValueOrNull<int>("LoyaltyPoints"); } set { this["LoyaltyPoints"] = (object)value ?? DBNull.Value; } }
                public string LoyaltyPointsSource { get { return Source("LoyaltyPointsSource"); } set { this["LoyaltyPointsSource"] = value; } }
                /// <summary>
                /// Unlike the other flags, this one is bool? read through ValueOrNull, so an unset
                /// cell reads as null rather than false.
                /// </summary>
                public bool? DiscontinueWhenOut { get { return ValueOrNull<bool>("DiscontinueWhenOut"); } set { this["DiscontinueWhenOut"] = (object)value ?? DBNull.Value; } }
                public string DiscontinueWhenOutSource { get { return Source("DiscontinueWhenOutSource"); } set { this["DiscontinueWhenOutSource"] = value; } }

                public string RetailPriceIncVATSource { get { return Source("RetailPriceIncVATSource"); } set { this["RetailPriceIncVATSource"] = value; } }
                public string TradePriceIncVATSource { get { return Source("TradePriceIncVATSource"); } set { this["TradePriceIncVATSource"] = value; } }
                public string RetailPriceExVATSource { get { return Source("RetailPriceExVATSource"); } set { this["RetailPriceExVATSource"] = value; } }
                public string TradePriceExVATSource { get { return Source("TradePriceExVATSource"); } set { this["TradePriceExVATSource"] = value; } }
                /// <summary>
                /// Price columns follow the numeric pattern: decimal? getters, and setters that
                /// store DBNull for null.
                /// </summary>
                public decimal? TradePriceExVAT { get { return ValueOrNull<decimal>("TradePriceExVAT"); } set { this["TradePriceExVAT"] = (object)value ?? DBNull.Value; } }
                public decimal? TradePriceIncVAT { get { return ValueOrNull<decimal>("TradePriceIncVAT"); } set { this["TradePriceIncVAT"] = (object)value ?? DBNull.Value; } }
                public decimal? RetailPriceExVAT { get { return ValueOrNull<decimal>("RetailPriceExVAT"); } set { this["RetailPriceExVAT"] = (object)value ?? DBNull.Value; } }
                public decimal? RetailPriceIncVAT { get { return ValueOrNull<decimal>("RetailPriceIncVAT"); } set { this["RetailPriceIncVAT"] = (object)value ?? DBNull.Value; } }

                public string Condition { get { return TextOrEmpty("Condition"); } set { this["Condition"] = value; } }
                public string ConditionSource { get { return Source("ConditionSource"); } set { this["ConditionSource"] = value; } }
                public string ConditionNotes { get { return TextOrEmpty("ConditionNotes"); } set { this["ConditionNotes"] = value; } }
                public string ConditionNotesSource { get { return Source("ConditionNotesSource"); } set { this["ConditionNotesSource"] = value; } }
                public string Tags { get { return TextOrEmpty("Tags"); } set { this["Tags"] = value; } }
                public string TagsSource { get { return Source("TagsSource"); } set { this["TagsSource"] = value; } }
            }
        }
    }
}
