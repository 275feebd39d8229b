/*
 * Builds the XML for a stock-take report from the products that are allocatable and not
 * discontinued. The constructor calls ReportLoad, which combines a header (print date and company
 * name) with a body. The body reads ReportData, a flat list of product rows fetched from the
 * database, and reshapes it into category groups and subcategory subgroups, with rows sorted by
 * description. Element and attribute names come from pn applied to lambdas over the layout objects
 * held in this class's fields. Field initializers create those objects before the constructor body
 * runs.
 */
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Xml.Linq;
using IXTETOR.db;
using static IXTETOR.Reports;

namespace RenvaTra.ReportEngine
{
    /// <summary>
    /// Constructing an instance does all the work: it queries the database and leaves the finished
    /// XML in ReportXML.
    /// </summary>
    public class StockTake : Report
    {
        /// <summary>
        /// Every read of this property opens a new context and runs the query again; ReportBody
        /// reads it once per load.
        /// </summary>
        private XElement ReportData
        {
            get
            {
                // The context is disposed when the getter returns. ToList at the end of the query
                // fetches all rows while it is still open, so the XML below is built from
                // in-memory data.
                using (PelviriaEntities db = new PelviriaEntities())
                {
                    // Only products whose Allocatable equals true and whose Discontinued equals
                    // false are kept. The projection follows navigation properties so that
                    // manufacturer, supplier, category, subcategory and location names come back
                    // in the same query.
                    var query = db.Products.Where(p => p.Allocatable == true && p.Discontinued == false)
                                           .Select(p => new
                                           {
                                               ProductSKU = p.SKU,
                                               p.OurStockCode,
                                               ManufacturerName = p.Manufacturer.Name,
                                               ManufacturerSKU = p.ManufacturerStockCode,
                                               SupplierName = p.Supplier.Name,
                                               SupplierSKU = p.SupplierStockCode,
                                               ProductDescription = p.Description,
                                               Qty = p.StockLevel,
                                               ProductCategory = p.ProductCategory.Description,
                                               ProductSubcategory = p.ProductSubcategory.Description,
                                               Location = p.ProductLocation.Description
                                           })
                                           .ToList();

                    // Produces a flat list with one Row element per product, under a root named
                    // after the Report type, and eleven children in projection order. Category and
                    // subcategory are still plain row children here; ReportBody turns them into
                    // group levels. An empty query gives a root with no rows.
                    return new XElement(typeof(Report).Name, query.Select(row => new XElement(pn(() => Body.Group.SubGroup.Row),
                                                                                              new XElement(pn(() => row.ProductSKU), row.ProductSKU),
                                                                                              new XElement(pn(() => row.OurStockCode), row.OurStockCode),
                                                                                              new XElement(pn(() => row.ManufacturerName), row.ManufacturerName),
                                                                                              new XElement(pn(() => row.ManufacturerSKU), row.ManufacturerSKU),
                                                                                              new XElement(pn(() => row.SupplierName), row.SupplierName),
                                                                                              new XElement(pn(() => row.SupplierSKU), row.SupplierSKU),
                                                                                              new XElement(pn(() => row.ProductDescription), row.ProductDescription),
                                                                                              new XElement(pn(() => row.Qty), row.Qty),
                                                                                              new XElement(pn(() => row.ProductCategory), row.ProductCategory),
                                                                                              new XElement(pn(() => row.ProductSubcategory), row.ProductSubcategory),
                                                                                              new XElement(pn(() => row.Location), row.Location)
                                                                                             )
                                                                 )
                                         );
                }
            }
        }

        /// <summary>
        /// Header element with two children: the print date and the full company name from
        /// configuration.
        /// </summary>
        private XElement ReportHeader()
        {
            // Uses local time; day and month are two zero-padded digits and the year has four,
            // while each '/' is replaced by the current culture's date separator.
            return new XElement(pn(() => Header), new XElement(pn(() => Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy")),
                                                  new XElement(pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName())
                                );
        }

        /// <summary>
        /// Groups rows by category into Group elements and then by subcategory into SubGroup
        /// elements, each carrying its key as an attribute. A row without the looked-up element
        /// casts to null, and ?? turns that into an empty key, which sorts first. Sorting before
        /// GroupBy matters because Enumerable.GroupBy yields groups in order of first appearance.
        /// For example, keys Tools, Adhesives, Tools become Adhesives, Tools, Tools, giving the
        /// groups Adhesives then Tools. Within a subgroup rows are ordered by description text.
        /// Null descriptions come first, and OrderBy is stable, so equal descriptions keep query
        /// order.
        /// </summary>
        private XElement ReportBody()
        {
            /* 
             * http://msdn.microsoft.com/en-us/library/bb986908.aspx
             */
            return new XElement(pn(() => Body), ReportData.Elements(pn(() => Body.Group.SubGroup.Row))
                                                          .Select(row => new
                                                          {
                                                              row,
                                                              product_category = (string)row.Element(pn(() => ProductCategory)) ?? string.Empty
                                                          })
                                                          .OrderBy(a => a.product_category)
                                                          .GroupBy(a => a.product_category, a => a.row)
                                                          .Select(category_group => new XElement(pn(() => Body.Group),
                                                                                                 new XAttribute(pn(() => Body.Group.GroupName), category_group.Key),
                                                                                                 category_group
                                                                                                       .Select(category_row => new
                                                                                                       {
                                                                                                           category_row,
                                                                                                           product_subcategory = (string)category_row.Element(pn(() => ProductSubcategory)) ?? string.Empty
                                                                                                       })
                                                                                                       .OrderBy(a => a.product_subcategory)
                                                                                                       .GroupBy(a => a.product_subcategory, a => a.category_row)
                                                                                                       .Select(subcategory_group => new XElement(pn(() => Body.Group.SubGroup),
                                                                                                                                                 new XAttribute(pn(() => Body.Group.SubGroup.SubGroupName), subcategory_group.Key),
                                                                                                                                                 subcategory_group.Select(subcategory_row => new
                                                                                                                                                 {
                                                                                                                                                     subcategory_row,
                                                                                                                                                     product_description = subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ProductDescription))
                                                                                                                                                 })
                                                                                                                                                 .OrderBy(a => (string)a.product_description)
                                                                                                                                                 .Select(a => new
                                                                                                                                                 {
                                                                                                                                                     a,
                                                                                                                                                     product_sku = a.subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ProductSKU))
                                                                                                                                                 })
                                                                                                                                                 .Select(a => new
                                                                                                                                                 {
                                                                                                                                                     a,
                                                                                                                                                     location = a.a.subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.Location))
                                                                                                                                                 })
                                                                                                                                                 .Select(a => new
                                                                                                                                                 {
                                                                                                                                                     a,
                                                                                                                                                     our_stock_code = a.a.a.subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.OurStockCode))
                                                                                                                                                 })
                                                                                                                                                 .Select(a => new
                                                                                                                                                 {
                                                                                                                                                     a,
                                                                                                                                                     manufacturer_name = a.a.a.a.subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ManufacturerName))
                                                                                                                                                 })
                                                                                                                                                 .Select(a => new
                                                                                                                                                 {
                                                                                                                                                     a,
                                                                                                                                                     manufacturer_sku = a.a.a.a.a.subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ManufacturerSKU))
                                                                                                                                                 })
                                                                                                                                                 .Select(a => new
                                                                                                                                                 {
                                                                                                                                                     a,
                                                                                                                                                     supplier_name = a.a.a.a.a.a.subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.SupplierName))
                                                                                                                                                 })
                                                                                                                                                 .Select(a => new
                                                                                                                                                 {
                                                                                                                                                     a,
                                                                                                                                                     supplier_sku = a.a.a.a.a.a.a.subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.SupplierSKU))
                                                                                                                                                 })
                                                                                                                                                 .Select(a => new
                                                                                                                                                 {
                                                                                                                                                     a,
                                                                                                                                                     qty = a.a.a.a.a.a.a.a.subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.Qty))
                                                                                                                                                 })
                                                                                                                                                 .Select(a =>
                                                                                                                                                 {
                                                                                                                                                     // Each earlier Select wrapped the previous value in
                                                                                                                                                     // a new object, adding one field. A field added
                                                                                                                                                     // earlier therefore sits behind more .a steps: qty
                                                                                                                                                     // is directly on a, while product_description needs
                                                                                                                                                     // eight. Adding or removing a step means recounting
                                                                                                                                                     // every path. The rebuilt row holds nine children in
                                                                                                                                                     // RowLayout order. Category and subcategory are left
                                                                                                                                                     // out because they now appear as group attributes.
                                                                                                                                                     // These elements still belong to the ReportData
                                                                                                                                                     // tree, so the XElement constructor copies them, and
                                                                                                                                                     // a null from a missing element is skipped.
                                                                                                                                                     return new XElement(pn(() => Body.Group.SubGroup.Row),
                                                                                                                                                                         a.a.a.a.a.a.a.a.product_sku,
                                                                                                                                                                         a.a.a.a.a.a.our_stock_code,
                                                                                                                                                                         a.a.a.a.a.manufacturer_name,
                                                                                                                                                                         a.a.a.a.manufacturer_sku,
                                                                                                                                                                         a.a.a.supplier_name,
                                                                                                                                                                         a.a.supplier_sku,
                                                                                                                                                                         a.a.a.a.a.a.a.a.a.product_description,
                                                                                                                                                                         a.qty,
                                                                                                                                                                         a.a.a.a.a.a.a.location);
                                                                                                                                                 })
                                                                                                                                      ))
                                                                          )));
        }

        /// <summary>
        /// The header is built before the body, and only the body touches the database. The root is
        /// named after the Report type and holds the header followed by the body.
        /// </summary>
        private XElement ReportLoad()
        {
            // Built first; it needs nothing from the database.
            XElement reportHeaderXML = ReportHeader();
            XElement reportBodyXML = ReportBody();
            // Same root name as the one ReportData uses, but this tree is the one stored as the
            // report's XML.
            return new XElement(typeof(Report).Name, reportHeaderXML, reportBodyXML);
        }
        /// <summary>
        /// These instances are used only inside ReportBody's pn lambdas to find each row's category
        /// and subcategory children. A lookup succeeds only when the resulting name equals the one
        /// ReportData wrote from the row member; otherwise every row falls into the empty-key
        /// group.
        /// </summary>
        readonly ProductCategory ProductCategory = new ProductCategory();
        readonly ProductSubcategory ProductSubcategory = new ProductSubcategory();

        /// <summary>
        /// Field initializers run before the constructor body, so ReportLoad can already name
        /// Header and Body members when the constructor calls it.
        /// </summary>
        readonly HeaderLayout Header = new HeaderLayout();
        readonly BodyLayout Body = new BodyLayout();

        /// <summary>
        /// Supplies names for the header's children. The field types do not decide how values are
        /// written: the print date is emitted as a formatted string.
        /// </summary>
        class HeaderLayout
        {
            public DateTime PrintDate;
            public string CompanyName;
        }
        /// <summary>
        /// Mirrors the nesting Body &gt; Group &gt; SubGroup &gt; Row. The nested instances are
        /// created by initializers, so every link in Body.Group.SubGroup.Row refers to an object.
        /// </summary>
        class BodyLayout
        {
            public GroupLayout Group = new GroupLayout();

            /// <summary>
            /// Names the Group element and its attribute; each Group holds the rows of one
            /// category.
            /// </summary>
            public class GroupLayout
            {
                /// <summary>
                /// Names the attribute that holds a category's text, which may be empty for rows
                /// without one.
                /// </summary>
                public string GroupName;
                /// <summary>
                /// Created with its parent so the Body.Group.SubGroup path always resolves to an
                /// object.
                /// </summary>
                public SubGroupLayout SubGroup = new SubGroupLayout();

                /// <summary>
                /// Names the SubGroup element and its attribute; each SubGroup holds the rows of
                /// one subcategory within a category.
                /// </summary>
                public class SubGroupLayout
                {
                    /// <summary>
                    /// Names the attribute that holds a subcategory's text, with an empty string
                    /// for rows that lack one.
                    /// </summary>
                    public string SubGroupName;
                    /// <summary>
                    /// Created with its parent so the Body.Group.SubGroup.Row path always resolves
                    /// to an object.
                    /// </summary>
                    public RowLayout Row = new RowLayout();

                    /// <summary>
                    /// One field per child of a rebuilt row, in the order ReportBody writes them.
                    /// There are no category or subcategory fields because those values move to
                    /// group attributes.
                    /// </summary>
                    public class RowLayout
                    {
                        /// <summary>
                        /// Names the row child holding the product SKU, used both when ReportData
                        /// writes rows and when ReportBody reads them back.
                        /// </summary>
                        public int ProductSKU;
                        public string OurStockCode;
                        public string ManufacturerName;
                        public string ManufacturerSKU;
                        public string SupplierName;
                        public string SupplierSKU;
                        /// <summary>
                        /// Names the description child. ReportBody sorts by its string value, and a
                        /// row missing it sorts first.
                        /// </summary>
                        public int ProductDescription;
                        /// <summary>
                        /// Names the quantity child, filled from the product's stock level in the
                        /// query.
                        /// </summary>
                        public decimal Qty;
                        /// <summary>
                        /// Names the last child of each rebuilt row, the product location's
                        /// description.
                        /// </summary>
                        public string Location;
                    }
                }
            }
        }

        /// <summary>
        /// Runs the query synchronously, so a database failure surfaces as an exception from the
        /// constructor and no instance is returned.
        /// </summary>
        public StockTake()
        {
            // Set before the XML is built so the report type is recorded even while ReportLoad is
            // running.
            ReportType = ReportTypeLookup.StockTake;
            // Header and body are built here in one pass; the result is not rebuilt later, so a
            // second read of the data needs a new instance.
            ReportXML = ReportLoad();
        }
    }
}
