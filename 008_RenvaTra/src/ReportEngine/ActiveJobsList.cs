/*
 * Builds the XML for a report of orders whose status type is "Active" or whose status is "Quote In
 * Progress". The constructor calls ReportLoad, which joins a header (print date, company name)
 * with a body. The body reads the raw row XML from the ReportData property, merges the customer
 * name parts into one name, reformats dates as dd/MM/yyyy and sorts rows by order number. The raw
 * rows are written with names from the anonymous row's members and read back with names from the
 * Order and Customer members, so each lookup finds its element only if the two name calls agree.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using IXTETOR;
using IXTETOR.db;
using static IXTETOR.Reports;

namespace RenvaTra.ReportEngine
{
    public class ActiveJobsList : Report
    {
        private XElement ReportData
        {
            get
            {
                // Each read of this property opens a new context and queries the database again.
                using (var db = new PelviriaEntities())
                {
                    // Orders with no DatePlaced are left out, which lets ReportBody cast every
                    // date without a null check. ToList runs the query before the context is
                    // disposed.
                    var Orders = db.Orders.Where(o => (o.OrderStatus.OrderStatusType.Description == "Active" || o.OrderStatus.Description == "Quote In Progress") && o.DatePlaced != null)
                        .Select(o => new
                        {
                            o.OrderNo,
                            o.DatePlaced,
                            OrderStatus = o.OrderStatus.Description,
                            o.Comments,
                            Customer = new
                            {
                                o.Customer.Company,
                                o.Customer.FirstName,
                                o.Customer.Surname
                            }
                        }).ToList();

                    // A null value such as missing Comments still yields an element, but an empty
                    // one.
                    return new XElement(typeof(Report).Name, Orders.Select(row => new XElement(pn(() => Body.Row),
                                                       new XElement(pn(() => row.OrderNo), row.OrderNo),
                                                       new XElement(pn(() => row.DatePlaced), row.DatePlaced),
                                                       new XElement(pn(() => row.Customer.Company), row.Customer.Company),
                                                       new XElement(pn(() => row.Customer.FirstName), row.Customer.FirstName),
                                                       new XElement(pn(() => row.Customer.Surname), row.Customer.Surname),
                                                       new XElement(pn(() => row.OrderStatus), row.OrderStatus),
                                                       new XElement(pn(() => row.Comments), row.Comments))));
                }
            }
        }

        /// <summary>
        /// Customer and Order are used only inside the name expressions in ReportBody; their values
        /// are never read.
        /// </summary>
        private readonly Customer Customer = new Customer();
        private readonly Order Order = new Order();

        private class HeaderLayout
        {
            public DateTime PrintDate;
            public string CompanyName;
        }

        /// <summary>
        /// The layout fields are never assigned; Header and Body appear only inside name
        /// expressions.
        /// </summary>
        private readonly HeaderLayout Header = new HeaderLayout();

        private XElement ReportHeader()
        {
            return new XElement(pn(() => Header),
                            new XElement(pn(() => Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy")),
                            new XElement(pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName())
                        );
        }

        private class BodyLayout
        {
            public RowLayout Row = new RowLayout();

            public class RowLayout
            {
                public int OrderNo;
                public DateTime DatePlaced;
                public string CustomerName;
                public string OrderStatus;
                public string Comment;
            }
        }

        private readonly BodyLayout Body = new BodyLayout();

        private XElement ReportBody()
        {
            // When a company, first name or surname element is missing, an empty string is passed
            // in its place.
            return new XElement(pn(() => Body),
                            from row in ReportData.Elements(pn(() => Body.Row))
                            let company = row.Element(pn(() => Customer.Company))?.Value ?? string.Empty
                            let first_name = row.Element(pn(() => Customer.FirstName))?.Value ?? string.Empty
                            let surname = row.Element(pn(() => Customer.Surname))?.Value ?? string.Empty
                            let customer_name = Customers.FormatCustomerName(string.Empty, company, first_name, surname) ?? string.Empty
                            let order_no = row.Element(pn(() => Order.OrderNo))
                            let date_placed = row.Element(pn(() => Order.DatePlaced))
                            let order_status = row.Element(pn(() => Order.OrderStatus))
                            let comments = row.Element(pn(() => Order.Comments))
                            orderby (int)order_no
                            select new XElement(pn(() => Body.Row),
                                              order_no,
                                              new XElement(pn(() => Body.Row.DatePlaced), ((DateTime)date_placed).ToString("dd/MM/yyyy")),
                                              new XElement(pn(() => Body.Row.CustomerName), customer_name),
                                              order_status,
                                              comments
                                        ));
        }

        private XElement ReportLoad()
        {
            // These locals hide the fields of the same names, so Header and Body here are the
            // built elements, not the layout objects.
            var Header = ReportHeader();
            var Body = ReportBody();

            return new XElement(typeof(Report).Name, Header, Body);
        }

        /// <summary>
        /// Building the report in the constructor means every new instance queries the database.
        /// </summary>
        public ActiveJobsList()
        {
            ReportType = ReportTypeLookup.ActiveJobsList;
            ReportXML = ReportLoad();
        }
    }
}
