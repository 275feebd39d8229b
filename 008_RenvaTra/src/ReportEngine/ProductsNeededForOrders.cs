/*
 * Builds the XML for a report of products that active orders still need. A database query finds
 * the order lines that do not yet have enough stock allocated, and groups them per product into an
 * intermediate tree. That tree is read back with products sorted by supplier name and orders
 * sorted by number. It is then reshaped into the final body, where the customer name parts become
 * one formatted name and dates become dd/MM/yyyy text. The constructor runs the whole chain once,
 * header first, so creating an instance opens a database context and reads the current date.
 * Element names come from pn applied to member expressions of the layout classes and of the
 * Customer and Order fields.
 */
using System;
using System.Linq;
using System.Xml.Linq;

namespace RenvaTra.ReportEngine
{
    public class ProductsNeededForOrders : Report
    {
        /// <summary>
        /// Customer and Order appear only inside lambdas passed to pn, where they name the customer
        /// and order elements.
        /// </summary>
        private readonly IXTETOR.db.Customer Customer = new IXTETOR.db.Customer();
        private readonly IXTETOR.db.Order Order = new IXTETOR.db.Order();
        private readonly HeaderLayout Header = new HeaderLayout();
        private readonly BodyLayout Body = new BodyLayout();


        /// <summary>
        /// Names the two header elements: PrintDate holds today's date as dd/MM/yyyy text, and
        /// CompanyName holds the configured full company name.
        /// </summary>
        class HeaderLayout
        {
            public DateTime PrintDate;

            public string CompanyName;
        }

        class BodyLayout
        {
            public RowLayout Row = new RowLayout();

            /// <summary>
            /// Per-product row whose fields name the product elements. QtyRequired at this level is
            /// the sum of what the product's lines still need.
            /// </summary>
            public class RowLayout
            {
                public int SKU;

                public string ProductDescription;

                public string SupplierName;

                public string ManufacturerSKU;

                public string SupplierSKU;

                public decimal CostPrice;

                public int StockLevel;

                public int QtyRequired;

                public string Comments;

                public OrderLayout Order = new OrderLayout();

                /// <summary>
                /// Per-order-line child of a row. QtyOutstanding is the line's required quantity
                /// minus its allocated quantity. QtyAvailable is the product's stock level. QtyFree
                /// is that stock minus everything allocated to the SKU across active orders.
                /// </summary>
                public class OrderLayout
                {
                    public int OrderNo;

                    public string CustomerName;

                    public DateTime DatePlaced;

                    public string Comments;

                    public int QtyRequired;

                    public int QtyOutstanding;

                    public int QtyAvailable;

                    public int QtyAllocated;

                    public int QtyFree;
                }
                
            }
        }


        /// <summary>
        /// The date comes from DateTime.Now at build time, in the same day-first format that
        /// ReportBody uses for order dates.
        /// </summary>
        private XElement ReportHeader() => new XElement(
            pn(() => Header),
            new XElement
                (
                    pn(() => Header.PrintDate), 
                    DateTime.Now.ToString("dd/MM/yyyy")
                ),
            new XElement
                (
                    pn(() => Header.CompanyName),
                    IXTETOR.Config.FullCompanyName()
                )

            );

        /// <summary>
        /// One row per allocatable product that lines of active orders still need: the product, the
        /// quantity still needed over all those lines, and one Order element per line.
        /// </summary>
        private XElement ReportData
        {
            get
            {
                // Each read of this property runs both queries again in a new context, so it
                // should be read once per build, as ReportBody does.
                using (var context = new PelviriaEntities())
                {
                    // An order counts as active when its status's type id equals this enum value,
                    // and both queries below filter on it.
                    int active = (int)IXTETOR.Orders.Statuses.StatusTypes.Active;
                    // Before ToList, the query drops lines with no SKU, a non-allocatable product,
                    // a Cancelled detail status or an order that is not active. A missing Qty or
                    // StockLevel counts as 0. The (int?) cast lets the sum come back as null for a
                    // line with no allocations, and ?? turns that into 0. The outstanding filter
                    // then runs in memory and keeps only lines where QtyRequired exceeds
                    // QtyAllocated: qty 4 with 4 allocated is dropped, while qty 4 with 1
                    // allocated stays with 3 outstanding.
                    var lines = context.OrderDetails
                        .Where(od => od.Sku != null && od.Product.Allocatable == true
                            && od.OrderDetailStatus.Description != "Cancelled"
                            && od.Order.OrderStatus.OrderStatusType.OrderStatusTypeId == active)
                        .Select(od => new
                        {
                            Sku = od.Sku.Value,
                            od.Product.Description,
                            SupplierName = od.Product.Supplier.Name,
                            od.Product.SupplierStockCode,
                            od.Product.ManufacturerStockCode,
                            od.Product.CostPrice,
                            StockLevel = od.Product.StockLevel ?? 0,
                            od.Product.Comments,
                            od.Order.OrderNo,
                            od.Order.Customer.Title,
                            od.Order.Customer.Company,
                            od.Order.Customer.FirstName,
                            od.Order.Customer.Surname,
                            od.Order.DatePlaced,
                            OrderComments = od.Order.Comments,
                            QtyRequired = (int)(od.Qty ?? 0),
                            QtyAllocated = od.ProductsAllocatedToOrders.Sum(a => (int?)a.QtyAllocated) ?? 0
                        })
                        .ToList()
                        .Where(l => l.QtyRequired > l.QtyAllocated)
                        .ToList();
                    // Totals what is allocated per SKU over every allocation whose order is
                    // active, whatever the line's detail status. A fully allocated line excluded
                    // from lines above still counts here, and this total feeds QtyFree. GroupBy
                    // yields each Sku once, so ToDictionary gets unique keys.
                    var productAllocated = context.ProductsAllocatedToOrders
                        .Where(a => a.OrderDetails.Order.OrderStatus.OrderStatusType.OrderStatusTypeId == active)
                        .GroupBy(a => a.Sku).Select(g => new { Sku = g.Key, Qty = g.Sum(a => a.QtyAllocated) }).ToDictionary(g => g.Sku, g => g.Qty);

                    // Groups the remaining lines by SKU and takes the product fields from each
                    // group's first line. For example, say SKU 5 has stock 10, line A has qty 4
                    // with 1 allocated, line B has qty 3 with none, and a fully allocated line on
                    // another active order holds 2. The row's QtyRequired is then 3 + 3 = 6, and
                    // each Order element gets QtyAvailable 10 and QtyFree 10 - 3 = 7. A null
                    // value, such as a missing manufacturer code, becomes an empty element.
                    return new XElement(typeof(Report).Name,
                        from product in lines.GroupBy(l => l.Sku)
                        let p = product.First()
                        select new XElement(pn(() => Body.Row),
                            new XElement(pn(() => Body.Row.SKU), p.Sku),
                            new XElement(pn(() => Body.Row.ProductDescription), p.Description),
                            new XElement(pn(() => Body.Row.SupplierName), p.SupplierName),
                            new XElement(pn(() => Body.Row.SupplierSKU), p.SupplierStockCode),
                            new XElement(pn(() => Body.Row.ManufacturerSKU), p.ManufacturerStockCode),
                            new XElement(pn(() => Body.Row.CostPrice), p.CostPrice),
                            new XElement(pn(() => Body.Row.QtyRequired), product.Sum(l => l.QtyRequired - l.QtyAllocated)),
                            new XElement(pn(() => Body.Row.StockLevel), p.StockLevel),
                            new XElement(pn(() => Body.Row.Comments), p.Comments),
                            from l in product
                            select new XElement(pn(() => Order),
                                new XElement(pn(() => Body.Row.Order.OrderNo), l.OrderNo),
                                new XElement(pn(() => Customer),
                                    new XElement(pn(() => Customer.Title), l.Title),
                                    new XElement(pn(() => Customer.Company), l.Company),
                                    new XElement(pn(() => Customer.FirstName), l.FirstName),
                                    new XElement(pn(() => Customer.Surname), l.Surname)),
                                new XElement(pn(() => Body.Row.Order.DatePlaced), l.DatePlaced),
                                new XElement(pn(() => Body.Row.Order.Comments), l.OrderComments),
                                new XElement(pn(() => Body.Row.Order.QtyRequired), l.QtyRequired),
                                new XElement(pn(() => Body.Row.Order.QtyOutstanding), l.QtyRequired - l.QtyAllocated),
                                new XElement(pn(() => Body.Row.Order.QtyAvailable), l.StockLevel),
                                new XElement(pn(() => Body.Row.Order.QtyAllocated), l.QtyAllocated),
                                new XElement(pn(() => Body.Row.Order.QtyFree), l.StockLevel - (productAllocated.TryGetValue(l.Sku, out int allocated) ? allocated : 0)))));
                }
            }
        }

        /// <summary>
        /// Reads the product rows back from ReportData and rebuilds them in a fixed order for the
        /// output body.
        /// </summary>
        private XElement ReportBody()
        {
            // Rows are sorted by supplier name as text, using default string ordering. The Selects
            // that follow only pick out each row's child elements so they can be added again
            // below. A ManufacturerSKU element with no content becomes string.Empty here.
            var rows = ReportData.Elements(pn(() => Body.Row))
                .Select(row => new { row, supplier_name = row.Element(pn(() => Body.Row.SupplierName)) })
                .OrderBy(a => (string)a.supplier_name)
                .Select(a => new { a.row, a.supplier_name, product_sku = a.row.Element(pn(() => Body.Row.SKU)) })
                .Select(b => new { b.row, b.supplier_name, b.product_sku, product_description = b.row.Element(pn(() => Body.Row.ProductDescription)) })
                .Select(c => new { c.row, c.supplier_name, c.product_sku, c.product_description, supplier_sku = c.row.Element(pn(() => Body.Row.SupplierSKU)) })
                .Select(d => new { d.row, d.supplier_name, d.product_sku, d.product_description, d.supplier_sku, manufacturer_sku = (d.row.Element(pn(() => Body.Row.ManufacturerSKU)).IsEmpty ? string.Empty : (string)d.row.Element(pn(() => Body.Row.ManufacturerSKU))) })
                .Select(e => new { e.row, e.supplier_name, e.product_sku, e.product_description, e.supplier_sku, e.manufacturer_sku, cost_price = e.row.Element(pn(() => Body.Row.CostPrice)) })
                .Select(f => new { f.row, f.supplier_name, f.product_sku, f.product_description, f.supplier_sku, f.manufacturer_sku, f.cost_price, qty_required_total = f.row.Element(pn(() => Body.Row.QtyRequired)) })
                .Select(g => new { g.row, g.supplier_name, g.product_sku, g.product_description, g.supplier_sku, g.manufacturer_sku, g.cost_price, g.qty_required_total, stock_level = g.row.Element(pn(() => Body.Row.StockLevel)) })
                .Select(h => new { h.row, h.supplier_name, h.product_sku, h.product_description, h.supplier_sku, h.manufacturer_sku, h.cost_price, h.qty_required_total, h.stock_level, comments = h.row.Element(pn(() => Body.Row.Comments)) });

            // Each row keeps its product elements but replaces ManufacturerSKU with one built from
            // a string, so a missing code is written with empty content instead of as a
            // self-closing element. Orders are sorted by order number, which the (int) cast needs
            // to be present and numeric. The four customer name parts, each empty when missing, go
            // to FormatCustomerName, and the result replaces the Customer element. The (DateTime)
            // cast needs DatePlaced to hold a date before it is rewritten as dd/MM/yyyy text.
            return new XElement(
                Report.pn(() => Body),
                rows.Select(
                    a => new XElement(
                        Report.pn(() => Body.Row),
                            a.product_sku,
                            a.product_description,
                            a.supplier_name,
                            a.supplier_sku,
                            new XElement(pn(() => Body.Row.ManufacturerSKU), a.manufacturer_sku), 
                            a.cost_price,
                            a.qty_required_total,
                            a.stock_level,
                            a.comments,
                            a.row.Elements(pn(() => Order))
                                .Select(o => new { o, order_no = o.Element(pn(() => Body.Row.Order.OrderNo)) })
                                .OrderBy(b => (int)b.order_no)
                                .Select(c => new { c.o, c.order_no, customer = c.o?.Element(pn(() => Customer)) })
                                .Select(d => new { d.o, d.order_no, d.customer, title = d.customer?.Element(pn(() => Customer.Title))?.Value ?? string.Empty })
                                .Select(e => new { e.o, e.order_no, e.customer, e.title, company = e.customer?.Element(pn(() => Customer.Company))?.Value ?? string.Empty })
                                .Select(g => new { g.o, g.order_no, g.customer, g.title, g.company, first_name = g.customer?.Element(pn(() => Customer.FirstName))?.Value ?? string.Empty })
                                .Select(h => new { h.o, h.order_no, h.customer, h.title, h.company, h.first_name, surname = h.customer?.Element(pn(() => Customer.Surname))?.Value ?? string.Empty })
                                .Select(i => new { i.o, i.order_no, customer_name = IXTETOR.Customers.FormatCustomerName(i.title, i.company, i.first_name, i.surname) })
                                .Select(k => new { k.o, k.order_no, k.customer_name, date_placed = k.o.Element(pn(() => Body.Row.Order.DatePlaced)) })
                                .Select(m => new { m.o, m.order_no, m.customer_name, m.date_placed, order_comments = m.o.Element(pn(() => Body.Row.Order.Comments)) })
                                .Select(p => new { p.o, p.order_no, p.customer_name, p.date_placed, p.order_comments, qty_outstanding = p.o.Element(pn(() => Body.Row.Order.QtyOutstanding)) })
                                .Select(q => new { q.o, q.order_no, q.customer_name, q.date_placed, q.order_comments, q.qty_outstanding, qty_available = q.o.Element(pn(() => Body.Row.Order.QtyAvailable)) })
                                .Select(r => new { r.o, r.order_no, r.customer_name, r.date_placed, r.order_comments, r.qty_outstanding, r.qty_available, qty_required = r.o.Element(pn(() => Body.Row.Order.QtyRequired)) })
                                .Select(s => new { s.o, s.order_no, s.customer_name, s.date_placed, s.order_comments, s.qty_outstanding, s.qty_available, s.qty_required, qty_allocated = s.o.Element(pn(() => Body.Row.Order.QtyAllocated)) })
                                .Select(t => new { t.o, t.order_no, t.customer_name, t.date_placed, t.order_comments, t.qty_outstanding, t.qty_available, t.qty_required, t.qty_allocated, qty_free = t.o.Element(pn(() => Body.Row.Order.QtyFree)) })
                                .Select(u => new XElement(pn(() => Body.Row.Order), 
                                    u.order_no,
                                    new XElement(pn(() => Body.Row.Order.CustomerName), u.customer_name),
                                    new XElement(pn(() => Body.Row.Order.DatePlaced), ((DateTime)u.date_placed).ToString("dd/MM/yyyy")),
                                    u.order_comments,
                                    u.qty_required, 
                                    u.qty_outstanding, 
                                    u.qty_available, 
                                    u.qty_allocated, 
                                    u.qty_free))
                        )
                    )
                );
        }

        /// <summary>
        /// Wraps the header and then the body in a root named after the Report type, the same name
        /// ReportData gives its intermediate tree.
        /// </summary>
        private XElement ReportLoad()
        {
            var header = ReportHeader();
            var body = ReportBody();

            var report = new XElement(
                typeof(Report).Name,
                header,
                body
                );

            return report;
        }

        /// <summary>
        /// All the work happens here: ReportType is set first, then ReportLoad builds the XML, so a
        /// database or date-conversion failure surfaces from the constructor.
        /// </summary>
        public ProductsNeededForOrders()
        {
            ReportType = IXTETOR.Reports.ReportTypeLookup.ProductsNeededForOrders;
            ReportXML = ReportLoad();
        }
    }
}
