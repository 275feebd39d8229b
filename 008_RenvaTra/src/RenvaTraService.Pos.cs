namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel.Web;
    using IXTETOR;
    using CustomerCache = IXTETOR.PaperworkCache.Customer;

    /// <summary>
    /// The paperwork data caches (a customer and its orders, for printing customer paperwork) and the
    /// dashboard and chart data the client's report screens read.
    /// </summary>
    public partial class RenvaTraService
    {
        private class OrderFigures
        {
            public decimal Net, Tax, Paid, ItemCount, Weight;
        }

        /// <summary>An order's totals from its lines (each line rounded to pennies) and the sale payments against it.</summary>
        private Dictionary<int, OrderFigures> FiguresOf(List<int> orderNos)
        {
            var lines = CurrentDataSource.OrderDetails.Where(d => d.OrderNo != null && orderNos.Contains(d.OrderNo.Value))
                .Select(d => new { OrderNo = d.OrderNo.Value, d.Qty, d.UnitPrice, d.TaxRate, Weight = d.Product.Weight }).ToList();
            var payments = CurrentDataSource.Payments.Where(p => p.OurRef != null && orderNos.Contains(p.OurRef.Value) && p.PaymentTypeId == SalePaymentType)
                .Select(p => new { OrderNo = p.OurRef.Value, p.MoneyIn, p.MoneyOut }).ToList();
            return orderNos.ToDictionary(n => n, n => new OrderFigures
            {
                Net = lines.Where(l => l.OrderNo == n).Sum(l => Math.Round((decimal)(l.Qty ?? 0) * (l.UnitPrice ?? 0), 2)),
                Tax = lines.Where(l => l.OrderNo == n).Sum(l => Math.Round((decimal)(l.Qty ?? 0) * (l.UnitPrice ?? 0) * (decimal)(l.TaxRate ?? 0) / 100, 2)),
                Paid = payments.Where(p => p.OrderNo == n).Sum(p => (p.MoneyIn ?? 0) - (p.MoneyOut ?? 0)),
                ItemCount = lines.Where(l => l.OrderNo == n).Sum(l => (decimal)(l.Qty ?? 0)),
                Weight = lines.Where(l => l.OrderNo == n).Sum(l => (decimal)(l.Qty ?? 0) * (decimal)(l.Weight ?? 0))
            });
        }

        private List<CustomerCache.CustomerOrdersDataCache.CustomerOrderDataCache> CustomerOrders(int customerId)
        {
            var orders = CurrentDataSource.Orders.Where(o => o.CustomerId == customerId).OrderBy(o => o.OrderNo).Select(o => new
            {
                o, Status = o.OrderStatus.Description, StatusType = o.OrderStatus.OrderStatusType.Description, RaisedBy = o.RaisedByUser.UserName,
                OrderType = o.OrderType.Description, Terms = o.PaymentTerm.Description, TermDays = (int?)o.PaymentTerm.PaymentDays
            }).ToList();
            var figures = FiguresOf(orders.Select(x => x.o.OrderNo).ToList());
            return orders.Select(x =>
            {
                var f = figures[x.o.OrderNo];
                return new CustomerCache.CustomerOrdersDataCache.CustomerOrderDataCache
                {
                    OrderNo = x.o.OrderNo, DatePlaced = x.o.DatePlaced ?? DateTime.MinValue, Status = x.Status, StatusType = x.StatusType, Paid = x.o.Paid == true,
                    Invoiced = x.o.Invoiced == true, DateInvoiced = x.o.DateInvoiced, OrderComments = x.o.Comments, DateOrdered = x.o.DateOrdered, DatePaid = x.o.DatePaid,
                    InternalNotes = x.o.PrivateComments, DateDue = x.o.DueDate ?? DateTime.MinValue, TimeDue = x.o.DueTime ?? DateTime.MinValue,
                    Scheduled = x.o.Scheduled == true, Duration = x.o.Duration ?? 0, RaisedBy = x.RaisedBy, OrderType = x.OrderType,
                    LastModified = x.o.LastModified ?? DateTime.MinValue, PaymentTerms = x.Terms, PaymentTermsDays = x.TermDays ?? 0, ExtOrderNo = x.o.ExtOrderNo,
                    TotalExTax = f.Net, TotalTax = f.Tax, TotalIncTax = f.Net + f.Tax, TotalPaid = f.Paid, TotalDue = f.Net + f.Tax - f.Paid,
                    TotalItemCount = (int)f.ItemCount, TotalItemWeight = f.Weight, CustomerRef = x.o.CustomerRef
                };
            }).ToList();
        }

        /// <summary>The customer's orders with their totals, for customer paperwork.</summary>
        [WebGet]
        public string Paperwork_CustomerOrderDataCache(int CustomerId)
        {
            return Helpers.Serialise(CustomerOrders(CustomerId), typeof(List<CustomerCache.CustomerOrdersDataCache.CustomerOrderDataCache>));
        }

        /// <summary>
        /// The customer's details, names and addresses formatted as the client formats them, and the totals of
        /// its orders (overdue: what is due on invoiced orders past their payment terms).
        /// </summary>
        [WebGet]
        public string Paperwork_CustomerDataCache(int CustomerId)
        {
            var c = CurrentDataSource.Customers.FirstOrDefault(x => x.CustomerId == CustomerId);
            if (c == null)
                return null;
            var client = new IXTETOR.db.Customer
            {
                Title = c.Title, FirstName = c.FirstName, Surname = c.Surname, Company = c.Company, Town = c.Town, County = c.County, Postcode = c.Postcode, Country = c.Country,
                DelTitle = c.DelTitle, DelFirstname = c.DelFirstname, DelSurname = c.DelSurname, DelCompany = c.DelCompany, DelTown = c.DelTown, DelCounty = c.DelCounty,
                DelPostcode = c.DelPostcode, DelCountry = c.DelCountry
            };
            var orders = CustomerOrders(CustomerId);
            var cache = new CustomerCache.CustomerDataCache
            {
                CustomerNo = c.CustomerNo ?? -1, Title = c.Title, Firstname = c.FirstName, Surname = c.Surname, JobTitle = c.JobTitle, Company = c.Company,
                Department = c.Department, Town = c.Town, County = c.County, Postcode = c.Postcode, Country = c.Country, WorkTel = c.WorkTel, HomeTel = c.HomeTel,
                MobileTel = c.MobileTel, OtherTel = c.OtherTel, Fax = c.Fax, Email = c.Email, SubscribedToNewsletter = c.SubscribeToNewsletter == true,
                CustomerRelationship = c.CustomerRelationship?.Description ?? string.Empty, CustomerType = c.CustomerType?.Description ?? string.Empty,
                DelTitle = c.DelTitle, DelFirstname = c.DelFirstname, DelSurname = c.DelSurname, DelJobTitle = c.DelJobTitle, DelCompany = c.DelCompany,
                DelDepartment = c.DelDepartment, DelTown = c.DelTown, DelCounty = c.DelCounty, DelPostcode = c.DelPostcode, DelCountry = c.DelCountry,
                DelTel = c.DelTelephone, DelEmail = c.DelEmail, PaymentTerms = c.PaymentTerm?.Description ?? string.Empty, CreditLimit = c.CreditLimit ?? 0,
                TradeAccount = c.TradeAccount == true, Notes = c.Notes,
                FormattedName = Customers.FormatCustomerName(c.Title, c.Company, c.FirstName, c.Surname),
                FormattedAddress = Customers.FormatCustomerAddress(client),
                FormattedNameAndAddress = Customers.FormatCustomerNameAndAddress(client),
                FormattedDelName = Customers.FormatCustomerName(c.DelTitle, c.DelCompany, c.DelFirstname, c.DelSurname),
                FormattedDelAddress = Customers.FormatCustomerDelAddress(client),
                FormattedDelNameAndAddress = Customers.FormatCustomerDelNameAndAddress(client),
                OrdersTotalExTax = orders.Sum(o => o.TotalExTax),
                OrdersTotalTax = orders.Sum(o => o.TotalTax),
                OrdersTotalIncTax = orders.Sum(o => o.TotalIncTax),
                OrdersTotalPaid = orders.Sum(o => o.TotalPaid),
                OrdersTotalDue = orders.Sum(o => o.TotalDue),
                OrdersTotalItemCount = orders.Sum(o => o.TotalItemCount),
                OrdersTotalItemWeight = orders.Sum(o => o.TotalItemWeight),
                OrdersTotalOverdue = orders.Where(o => o.Invoiced && o.DateInvoiced?.AddDays(o.PaymentTermsDays) < DateTime.Now).Sum(o => o.TotalDue)
            };
            return Helpers.Serialise(cache, typeof(CustomerCache.CustomerDataCache));
        }

        /// <summary>The active orders (status type Active), soonest due first.</summary>
        [WebGet]
        public string Report_Dashboard()
        {
            int active = (int)IXTETOR.Orders.Statuses.StatusTypes.Active;
            var orders = CurrentDataSource.Orders.Where(o => o.OrderStatus.OrderStatusTypeId == active).OrderBy(o => o.DueDate).Select(o => new
            {
                o.OrderNo, o.DatePlaced, Status = o.OrderStatus.Description, o.Customer.Title, o.Customer.Company, o.Customer.FirstName, o.Customer.Surname, o.DueDate, o.Scheduled
            }).ToList();
            var list = orders.Select(o => new Reports.DashboardListView
            {
                OrderNo = o.OrderNo, DatePlaced = o.DatePlaced ?? DateTime.MinValue, OrderStatus = o.Status,
                CustomerName = Customers.FormatCustomerName(o.Title, o.Company, o.FirstName, o.Surname), DueDate = o.DueDate ?? DateTime.MinValue, Scheduled = o.Scheduled == true
            }).ToList();
            return Helpers.Serialise(list, typeof(List<Reports.DashboardListView>));
        }

        /// <summary>The date of the first order ever placed, or null when there is none.</summary>
        [WebGet]
        public DateTime? Report_FirstOrderDate()
        {
            return CurrentDataSource.Orders.Min(o => o.DateOrdered);
        }

        /// <summary>Each order's date, type and ex-tax total for orders ordered in the range (cancelled orders left out).</summary>
        [WebGet]
        public string Report_SalesChart(DateTime StartDate, DateTime EndDate)
        {
            var list = SalesInRange(StartDate, EndDate, 2, null, false).Select(s => new Reports.SalesChartView
            {
                DateOrdered = s.Order.DateOrdered ?? DateTime.MinValue, OrderType = s.OrderType, ExTaxPrice = s.Net
            }).ToList();
            return Helpers.Serialise(list, typeof(List<Reports.SalesChartView>));
        }
    }
}
