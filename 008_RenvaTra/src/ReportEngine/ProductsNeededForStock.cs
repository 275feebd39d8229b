/*
 * Builds an XML report of products to restock: allocatable, non-discontinued products flagged to
 * reorder whose stock is at or below their minimum. ReportData loads those products, subtracts the
 * quantities allocated to live orders from each product's stock level, and returns one row element
 * per product. ReportBody reads those rows back, sorts them by supplier name and rebuilds each
 * one, while ReportHeader adds the print date and company name. The constructor combines header
 * and body and stores the result in ReportXML.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using IXTETOR;
using static IXTETOR.Reports;
using static System.DateTime;
using static System.String;

namespace RenvaTra.ReportEngine
{
    public class ProductsNeededForStock : Report
    {
        /// <summary>
        /// These fields are never assigned; they only appear inside the lambda expressions passed
        /// to Report.pn when naming header elements.
        /// </summary>
        private class HeaderLayout
        {
            public DateTime PrintDate;
            public string CompanyName;
        }

        /// <summary>
        /// Like HeaderLayout, only the field names of Row are used, through the lambdas given to
        /// Report.pn, so adding a report column means adding a field here and a matching element in
        /// ReportData and ReportBody.
        /// </summary>
        private class BodyLayout
        {
            public class RowLayout
            {
                public int SKU;
                public string ProductDescription;
                public string SupplierName;
                public string ManufacturerSKU;
                public string SupplierSKU;
                public decimal CostPrice;
                public int StockLevel;
                public int MinStockLevel;
                public int ReorderAmount;
                public string Comments;
            }

            public RowLayout Row = new RowLayout();
        }

        private readonly HeaderLayout Header = new HeaderLayout();
        private readonly BodyLayout Body = new BodyLayout();

        /// <summary>
        /// Each read of this property opens a new context and runs both queries again. Both lists
        /// are materialized with ToList and the XElement constructor enumerates its content at
        /// once, so no query runs after the context is disposed.
        /// </summary>
        private XElement ReportData
        {
            get
            {
                using (PelviriaEntities entities = new PelviriaEntities())
                {
                    // Allocations are loaded once into memory instead of once per product. A line
                    // counts only if its detail status description is not "Cancelled" and its
                    // order's status type is Active.
                    var active_allocations =
                        entities
                        .ProductsAllocatedToOrders
                        .Where(pato => pato.OrderDetails.OrderDetailStatus.Description != "Cancelled"
                            && pato.OrderDetails.Order.OrderStatus.OrderStatusType.OrderStatusTypeId == (int)IXTETOR.Orders.Statuses.StatusTypes.Active)
                        .Select(pato => new { pato.Sku, pato.QtyAllocated }).ToList();

                    // The threshold test compares raw stock, before allocations are subtracted.
                    // For example, stock 10, minimum 5 and 8 units allocated (2 available) is left
                    // out, because 10 is above 5.
                    var query = entities
                        .Products
                        .Select(p => new { p, stock_level = p.StockLevel })
                        .Where(h => h.p.Allocatable == true && h.p.Discontinued == false && h.p.ReorderWhenLow == true && h.p.StockLevel <= h.p.MinStockLevel)
                        .Select(h => new
                        {
                            h.p.SKU,
                            ProductDescription = h.p.Description,
                            SupplierName = h.p.Supplier.Name,
                            ManufacturerSKU = h.p.ManufacturerStockCode,
                            SupplierSKU = h.p.SupplierStockCode,
                            h.p.CostPrice,
                            h.p.StockLevel,
                            h.p.MinStockLevel,
                            ReorderAmount = h.p.ReorderQty,
                            h.p.Comments,
                        }).ToList();

                    // Sum over an empty match gives 0, so unallocated products keep their stock
                    // level. Stock 4 with allocations of 3 and 2 is written as -1, so the
                    // StockLevel element holds available stock rather than the database value. The
                    // root element is named after the Report type.
                    var item =
                        new XElement(typeof(Report).Name,
                            query
                                .Select(row =>
                                      new
                                          {
                                              row,
                                              stock_allocated = active_allocations.Where(a => a.Sku == row.SKU).Sum(a => a.QtyAllocated),
                                          })
                                .Select(x =>
                                      new XElement(Report.pn(() => Body.Row),
                                          new XElement(Report.pn(() => x.row.SKU), x.row.SKU),
                                          new XElement(Report.pn(() => x.row.ProductDescription), x.row.ProductDescription),
                                          new XElement(Report.pn(() => x.row.SupplierName), x.row.SupplierName),
                                          new XElement(Report.pn(() => x.row.ManufacturerSKU), x.row.ManufacturerSKU),
                                          new XElement(Report.pn(() => x.row.SupplierSKU), x.row.SupplierSKU),
                                          new XElement(Report.pn(() => x.row.CostPrice), x.row.CostPrice),
                                          new XElement(Report.pn(() => x.row.StockLevel), x.row.StockLevel - x.stock_allocated),
                                          new XElement(Report.pn(() => x.row.MinStockLevel), x.row.MinStockLevel),
                                          new XElement(Report.pn(() => x.row.ReorderAmount), x.row.ReorderAmount),
                                          new XElement(Report.pn(() => x.row.Comments), x.row.Comments)
                                      )));

                    return item;
                }
            }
        }

        /// <summary>
        /// The print date is taken from local time and written as a day/month/year string, not as
        /// an XML date.
        /// </summary>
        private XElement ReportHeader()
        {
            return
                new XElement(Report.pn(() => this.Header),
                    new XElement(pn(() => Header.PrintDate), Now.ToString("dd/MM/yyyy")),
                    new XElement(Report.pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName())
                );
        }

        /// <summary>
        /// Rows are sorted by supplier name. Casting a supplier element with no content gives "",
        /// so those rows come first. Reused elements already belong to ReportData's tree, so LINQ
        /// to XML copies them into the new rows.
        /// </summary>
        private XElement ReportBody()
        {
            return new XElement(Report.pn(() => this.Body),
                from row in ReportData.Elements(Report.pn(() => Body.Row))
                let supplier_name = row.Element(Report.pn(() => Body.Row.SupplierName))
                orderby (string)supplier_name
                let product_sku = row.Element(Report.pn(() => Body.Row.SKU))
                let product_description = row.Element(Report.pn(() => Body.Row.ProductDescription))
                let supplier_sku = row.Element(Report.pn(() => Body.Row.SupplierSKU))
                let manufacturer_sku = row.Element(Report.pn(() => Body.Row.ManufacturerSKU)).IsEmpty ? Empty : (string)row.Element(Report.pn(() => Body.Row.ManufacturerSKU))
                let cost_price = row.Element(Report.pn(() => Body.Row.CostPrice))
                let stock_level = row.Element(Report.pn(() => Body.Row.StockLevel))
                let min_stock_level = row.Element(Report.pn(() => Body.Row.MinStockLevel))
                let reorder_amount = row.Element(Report.pn(() => Body.Row.ReorderAmount))
                let comments = row.Element(Report.pn(() => Body.Row.Comments))
                select new XElement(Report.pn(() => Body.Row),
                    product_sku,
                    product_description,
                    supplier_name,
                    supplier_sku,
                    new XElement(Report.pn(() => Body.Row.ManufacturerSKU), manufacturer_sku),
                    cost_price,
                    stock_level,
                    min_stock_level,
                    reorder_amount,
                    comments)
                );
        }

        /// <summary>
        /// The header is built before the body, and both go under a root that also takes the Report
        /// type's name.
        /// </summary>
        private XElement ReportLoad()
        {
            XElement reportHeader = ReportHeader();
            XElement reportBody = ReportBody();

            return new XElement(typeof(Report).Name,
                reportHeader,
                reportBody);
        }

        /// <summary>
        /// Building the report runs the database queries here, so creating an instance needs a
        /// working database connection.
        /// </summary>
        public ProductsNeededForStock()
            : base()
        {
            ReportType = ReportTypeLookup.ProductsNeededForStock;
            
            ReportXML = ReportLoad();
        }
    }
}
