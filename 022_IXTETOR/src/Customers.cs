/*
 * Looks up, edits and formats customer rows through a PelviriaEntities context; any method that
 * takes a context creates a tracking one when the caller passes none. Rows are grouped by
 * CustomerNo. Copy adds a new active row under the same number, and several methods act on the
 * whole group: List, Update, UpdateGroup, MaxId(int) and HasOrders. CustomerId picks out one row.
 * Debt, balances, counts and list-view pages come from named server operations called through
 * relative URIs, and list results arrive as serialised strings that are deserialised here. Methods
 * that touch the context pass every exception through Exceptions.TranslatedException, and the
 * nested classes follow the same pattern for relationships, types and bulk statements.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Diagnostics;
using System.Data;
using IXTETOR.db;

namespace IXTETOR
{
    /// <summary>
    ///     This class supports the Pelviria Framework and is not intended to be used directly from your code.
    ///     This class is used to provide Edit and Lookup operations against the Customer Table.
    /// </summary>
    public static class Customers
    {
        /// <summary>
        /// Overload for callers without a title. It passes an empty title to the four-part
        /// overload, so the result has the form "Company - FirstName Surname". The dash appears
        /// only when a company and at least one name part are both present.
        /// </summary>
        public static string FormatCustomerName(string company, string firstName, string surname)
        {
            return Customers.FormatCustomerName("", company, firstName, surname);
        }

        /// <summary>
        /// Builds one display name from up to four parts. Null parts join as empty text. The " - "
        /// separator is added only when Company is non-empty and at least one of Title, FirstName
        /// or Surname is non-empty. Title and FirstName each get a trailing space only when they
        /// are non-empty, so missing parts never leave a double gap inside the name.
        /// </summary>
        public static string FormatCustomerName(string Title, string Company, string FirstName, string Surname)
        {
            // Example: "Acme Ltd", "Dr", "Sam", "Lee" gives "Acme Ltd - Dr Sam Lee". Company alone
            // gives "Acme Ltd " because of the space after Company. No company with surname "Lee"
            // gives " Lee".
            string result = Company + " " +
                ((String.IsNullOrEmpty(Company) == false && (String.IsNullOrEmpty(Title) == false || String.IsNullOrEmpty(FirstName) == false || String.IsNullOrEmpty(Surname) == false)) ? "- " : "") + 
                Title + ((Title ?? "").Length > 0 ? " " : "") + 
                FirstName + ((FirstName ?? "").Length > 0 ? " " : "") +
                Surname;
            // Trim removes the edge spaces left by missing parts, so the two cases above become
            // "Acme Ltd" and "Lee", and all-empty input becomes an empty string.
            return result.Trim().ToString();
        }

        /// <summary>
        /// Matches on CustomerNo, not CustomerId. Several rows can share a number after Copy, so
        /// this formats whichever matching row the query returns first, active or not. It returns
        /// an empty string when no row has the number.
        /// </summary>
        public static string FormatCustomerName(int customerNo, PelviriaEntities ctx = null)
        {
            try
            {
                // A new tracking context is created only when the caller passes none. Passing a
                // context lets one context be reused across several calls in this class.
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                Customer Customer = ctx.Customers.Where(x => x.CustomerNo == customerNo).FirstOrDefault();
                if (Customer == null) return string.Empty;
                return FormatCustomerName(Customer.Title, Customer.Company, Customer.FirstName, Customer.Surname);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Formats the main name fields of an entity already in hand. A null entity gives an empty
        /// string rather than an error.
        /// </summary>
        public static string FormatCustomerName(Customer Customer)
        {
            if (Customer == null) return string.Empty;
            return FormatCustomerName(Customer.Title, Customer.Company, Customer.FirstName, Customer.Surname);
        }

        /// <summary>
        /// Uses the delivery title, company, first name and surname with the same rules as the main
        /// name. A null entity gives an empty string.
        /// </summary>
        public static string FormatCustomerDelName(Customer Customer)
        {
            if (Customer == null) return string.Empty;
            return FormatCustomerName(Customer.DelTitle, Customer.DelCompany, Customer.DelFirstname, Customer.DelSurname);
        }

        /// <summary>
        /// Passes the four delivery parts straight to FormatCustomerName, so the delivery and main
        /// names follow the same dash and spacing rules.
        /// </summary>
        public static string FormatCustomerDelName(string DelTitle, string DelCompany, string DelFirstname, string DelSurname)
        {
            return FormatCustomerName(DelTitle, DelCompany, DelFirstname, DelSurname);
        }

        /// <summary>
        /// Lists the address parts in fixed order, Address1 through Country, and skips null or
        /// empty ones. Each kept part is followed by a newline, so the text ends with a newline
        /// unless every part is empty. Example: only Address1 "A" and Town "T" set gives "A",
        /// newline, "T", newline.
        /// </summary>
        public static string FormatCustomerAddress(Customer Customer)
        {
            if (Customer == null) return string.Empty;

            return
                (String.IsNullOrEmpty(Customer.Address1) ? string.Empty : Customer.Address1 + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.Address2) ? string.Empty : Customer.Address2 + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.Address3) ? string.Empty : Customer.Address3 + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.Town) ? string.Empty : Customer.Town + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.County) ? string.Empty : Customer.County + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.Postcode) ? string.Empty : Customer.Postcode + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.Country) ? string.Empty : Customer.Country + Environment.NewLine);
        }

        /// <summary>
        /// Always puts a newline between the name and the address, even when the name is empty, so
        /// an unnamed customer's text starts with a blank line. FormatCustomerDelNameAndAddress
        /// leaves out that newline when the delivery name is empty.
        /// </summary>
        public static string FormatCustomerNameAndAddress(Customer Customer)
        {
            if (Customer == null) return string.Empty;
            return FormatCustomerName(Customer) + Environment.NewLine + FormatCustomerAddress(Customer);
        }

        /// <summary>
        /// Issues the next customer number from a stored counter. It reads the current value, adds
        /// one, stores the result and returns it. Example: a stored 1041 makes this store and
        /// return 1042. Add calls this before inserting a row when autoGenerateCustomerNo is true.
        /// </summary>
        public static int GenerateNextCustomerNo(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                Trace.TraceInformation("IXTETOR.Customers.GenerateNextCustomerNo() - Generating next customer number");

                // The read and the write are two separate config calls on the same context. The
                // value returned is the one just written back.
                int NextCustomerNumber = Config.Customers.GetNextCustomerNumber(ctx) + 1;

                Trace.TraceInformation("IXTETOR.Customers.GenerateNextCustomerNo() - Saving next customer number");
                Config.Customers.SetNextCustomerNumber(NextCustomerNumber, ctx);
                
                return NextCustomerNumber;            
            }
            catch (Exception ex)
            {
                // Before rethrowing the translated exception, the catch writes the exception text
                // and the context's BaseUri and Credentials to the trace.
                Trace.TraceInformation("IXTETOR.Customers.GenerateNextCustomerNo() - EXCEPTION: " + Exceptions.ToString(ex));
                Trace.TraceInformation(String.Format("IXTETOR.Customers.GenerateNextCustomerNo() - EXCEPTION: BaseUri: {0}, ", ctx.BaseUri) + "Credentials: " + ctx.Credentials.ToString());
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Delivery counterpart of FormatCustomerNameAndAddress. The newline between name and
        /// address is added only when the formatted delivery name is non-empty, so an unnamed
        /// delivery starts straight at the address.
        /// </summary>
        public static string FormatCustomerDelNameAndAddress(Customer Customer)
        {
            if (Customer == null) return string.Empty;

            string name = FormatCustomerDelName(Customer);
            return name + (String.IsNullOrEmpty(name) == false ? Environment.NewLine : string.Empty) + FormatCustomerDelAddress(Customer);
        }

        /// <summary>
        /// Returns the single row with this CustomerId, or null when no row matches.
        /// </summary>
        public static Customer Customer(int CustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                // The flag is set on ctx and never reset. A context supplied by the caller keeps
                // it for every later query made with it.
                ctx.IgnoreResourceNotFoundException = true;

                // CustomerId picks one row, so FirstOrDefault yields that row or null.
                return ctx.Customers.Where(c => c.CustomerId == CustomerId).FirstOrDefault();

            }
            catch (Exception ex)
            {            
                Trace.TraceInformation("IXTETOR.Customers.Customer() - EXCEPTION: " + Exceptions.ToString(ex));
                Trace.TraceInformation(String.Format("IXTETOR.Customers.Customer() - EXCEPTION: BaseUri: {0}, ", ctx.BaseUri) + "Credentials: " + ctx.Credentials.ToString());
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Looks up by the external id string. The first matching row is returned, or null when
        /// none matches.
        /// </summary>
        public static Customer Customer(string ExtCustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                return ctx.Customers.Where(c => c.ExtCustomerId == ExtCustomerId).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Finds the active row for a customer number. It returns null when no active row exists,
        /// for example when Copy has deactivated the only row in the group.
        /// </summary>
        public static Customer ActiveCustomer(int CustomerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                return ctx.Customers.Where(c => c.CustomerNo == CustomerNo && c.Active == true).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Asks the server operation Customer_InDebt whether the customer number is in debt.
        /// </summary>
        public static bool InDebt(int CustomerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                // The timeout is written to ctx and stays there, so a caller-supplied context
                // keeps the longer value for later calls.
                ctx.Timeout = 300;
                // SingleOrDefault yields false when the operation returns no value, and it throws
                // when the operation returns more than one value.
                return Convert.ToBoolean(ctx.Execute<bool>(new Uri("Customer_InDebt?CustomerNo=" + CustomerNo, UriKind.Relative)).SingleOrDefault());
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns every row that shares the customer number, active and inactive. UpdateGroup
        /// writes to each row returned here.
        /// </summary>
        public static List<Customer> List(int CustomerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                return ctx.Customers.Where(c => c.CustomerNo == CustomerNo).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Creates a new row that copies an existing one under the same CustomerNo. It returns the
        /// new row's CustomerId.
        /// </summary>
        public static int Copy(int CustomerId, bool DeactivateOriginal = true, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                // The original row must exist: its Active flag is written straight away.
                Customer originalCustomer = Customers.Customer(CustomerId, ctx);
                // With DeactivateOriginal true the original becomes inactive. With false it is set
                // active, even if it was inactive before.
                originalCustomer.Active = !DeactivateOriginal;
                ctx.UpdateObject(originalCustomer);
                // The original is saved before the copy is inserted. If the second save fails, the
                // change to the original has already been stored.
                ctx.SaveChanges();

                // Copies the contact, address, delivery, terms and flag fields. CustomerId and
                // ExtCustomerId are not copied, and Active is forced to true, so the copy becomes
                // the active row of the group.
                Customer copiedCustomer = new Customer()
                {
                    CustomerNo = originalCustomer.CustomerNo,
                    Title = originalCustomer.Title,
                    FirstName = originalCustomer.FirstName,
                    Surname = originalCustomer.Surname,
                    Company = originalCustomer.Company,
                    Department = originalCustomer.Department,
                    JobTitle = originalCustomer.JobTitle,
                    WorkTel = originalCustomer.WorkTel,
                    HomeTel = originalCustomer.HomeTel,
                    MobileTel = originalCustomer.MobileTel,
                    OtherTel = originalCustomer.OtherTel,
                    Fax = originalCustomer.Fax,
                    Email = originalCustomer.Email,
                    Address1 = originalCustomer.Address1,
                    Address2 = originalCustomer.Address2,
                    Address3 = originalCustomer.Address3,
                    Town = originalCustomer.Town,
                    County = originalCustomer.County,
                    Postcode = originalCustomer.Postcode,
                    Country = originalCustomer.Country,
                    CustomerRelationshipId = originalCustomer.CustomerRelationshipId,
                    CustomerTypeId = originalCustomer.CustomerTypeId,
                    SubscribeToNewsletter = originalCustomer.SubscribeToNewsletter,
                    DelTitle = originalCustomer.DelTitle,
                    DelFirstname = originalCustomer.DelFirstname,
                    DelSurname = originalCustomer.DelSurname,
                    DelJobTitle = originalCustomer.DelJobTitle,
                    DelDepartment = originalCustomer.DelDepartment,
                    DelCompany = originalCustomer.DelCompany,
                    DelTelephone = originalCustomer.DelTelephone,
                    DelEmail = originalCustomer.DelEmail,
                    DelAddress1 = originalCustomer.DelAddress1,
                    DelAddress2 = originalCustomer.DelAddress2,
                    DelAddress3 = originalCustomer.DelAddress3,
                    DelTown = originalCustomer.DelTown,
                    DelCounty = originalCustomer.DelCounty,
                    DelPostcode = originalCustomer.DelPostcode,
                    DelCountry = originalCustomer.DelCountry,
                    DefaultPaymentTerms = originalCustomer.DefaultPaymentTerms,
                    CreditLimit = originalCustomer.CreditLimit,
                    DiscountPercentage = originalCustomer.DiscountPercentage,
                    TradeAccount = originalCustomer.TradeAccount,
                    Notes = originalCustomer.Notes,
                    Active = true,
                    OnStop = originalCustomer.OnStop,
                };

                ctx.AddToCustomers(copiedCustomer);
                // The new row's CustomerId is read only after this save, in the same way Add reads
                // it.
                ctx.SaveChanges();

                return copiedCustomer.CustomerId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }

        /// <summary>
        /// Formats the main name of the row with this CustomerId using the four-part
        /// FormatCustomerName rules.
        /// </summary>
        public static string CustomerName(int CustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                Customer Customer = Customers.Customer(CustomerId);
                string title = Customer.Title;
                string company = Customer.Company;
                string firstName = Customer.FirstName;
                string surname = Customer.Surname;

                return FormatCustomerName(title, company, firstName, surname);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Reads only the DefaultPaymentTerms column for one row. A null value becomes 1. Example:
        /// a row with terms 3 returns 3, and a row with null terms returns 1.
        /// </summary>
        public static int DefaultPaymentTermsId(int CustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                return ctx.Customers.Where(c => c.CustomerId == CustomerId).Select(c => new { c.DefaultPaymentTerms }).FirstOrDefault().DefaultPaymentTerms ?? 1;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the row's Notes. The result is null when no row matches or the column is null.
        /// </summary>
        public static string Notes(int CustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                return ctx.Customers.Where(x => x.CustomerId == CustomerId).Select(x => x.Notes).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the row's Email. The result is null when no row matches or the column is null.
        /// </summary>
        public static string Email(int customerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                return ctx.Customers.Where(x => x.CustomerId == customerId).Select(x => x.Email).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the row's discount percentage. The result is 0 when no row matches or the value
        /// is null, because FirstOrDefault on a nullable column yields null in both cases.
        /// </summary>
        public static decimal PercentageDiscount(int customerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                return ctx.Customers.Where(x => x.CustomerId == customerId).Select(x => x.DiscountPercentage).FirstOrDefault() ?? 0.0m;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Inserts a new customer row and returns its CustomerId.
        /// </summary>
        public static int Add(Customer Customer, PelviriaEntities ctx = null, bool autoGenerateCustomerNo = true)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                // With autoGenerateCustomerNo true, any CustomerNo already on the entity is
                // replaced by a freshly issued one. Pass false to keep a number the caller set,
                // for example to place the row in an existing group.
                if (autoGenerateCustomerNo) Customer.CustomerNo = GenerateNextCustomerNo(ctx);
                ctx.AddToCustomers(Customer);
                // CustomerId is read after SaveChanges, so the caller gets the id of the stored
                // row.
                ctx.SaveChanges();
                return Customer.CustomerId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Loads the row by CustomerId through the same context, marks it for deletion and saves
        /// it.
        /// </summary>
        public static void Delete(int CustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                Customer Customer = Customers.Customer(CustomerId, ctx);
                ctx.DeleteObject(Customer);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Gets the customer total from the server operation Customer_Count. The result is 0 when
        /// the operation returns no value.
        /// </summary>
        public static int Count(PelviriaEntities ctx = null)
        {

            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                return Convert.ToInt32(ctx.Execute<int>(new Uri("Customer_Count", UriKind.Relative)).SingleOrDefault());
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }

        /// <summary>
        /// Returns the highest CustomerNo among active rows. A null number on the top row becomes
        /// 0.
        /// </summary>
        public static int MaxNo(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                return
                    ctx.Customers.Where(c => c.Active == true).OrderByDescending(c => c.CustomerNo).Select(c => new
                    {
                        c.CustomerNo
                    }).FirstOrDefault().CustomerNo ?? 0;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the highest CustomerId among active rows, regardless of group.
        /// </summary>
        public static int MaxId(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                return
                    ctx.Customers.Where(c => c.Active == true).OrderByDescending(c => c.CustomerId).Select(c => new
                    {
                        c.CustomerId
                    }).FirstOrDefault().CustomerId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Finds the newest active row in the same group as the given row. It first maps the id to
        /// its CustomerNo, then takes the highest active CustomerId with that number. Example: ids
        /// 10 (inactive) and 17 (active) share one number, so passing 10 returns 17. It returns 0
        /// when the group has no active row.
        /// </summary>
        public static int MaxId(int CustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                int CustomerNo = Customers.CustomerNo(CustomerId);
                Customer Customer = ctx.Customers.Where(x => x.CustomerNo == CustomerNo && x.Active == true).OrderByDescending(x => x.CustomerId).FirstOrDefault();

                if (Customer == null)
                    return 0;
                else
                    return Customer.CustomerId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Reads only the TradeAccount flag for one row. A null flag counts as false.
        /// </summary>
        public static bool IsTradeCustomer(int CustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                return ctx.Customers.Where(c => c.CustomerId == CustomerId).Select(c => new { c.TradeAccount }).FirstOrDefault().TradeAccount ?? false;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Maps a CustomerId to its group number. It returns 0 both when no row matches and when
        /// the row's number is null.
        /// </summary>
        public static int CustomerNo(int CustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                var customer = ctx.Customers.Where(c => c.CustomerId == CustomerId && true == true).Select(c => new { c.CustomerNo }).FirstOrDefault();
                if (customer != null)
                    return customer.CustomerNo ?? 0;
                else
                    return 0;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the CustomerId of the active row for a customer number, as chosen by
        /// ActiveCustomer.
        /// </summary>
        public static int ActiveId(int CustomerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                return ActiveCustomer(CustomerNo).CustomerId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Counts orders across the whole group, not just the given row. It maps the id to its
        /// number and matches orders whose customer has that number. Example: passing an inactive
        /// row's id still returns true when orders hang off a newer row with the same number.
        /// </summary>
        public static bool HasOrders(int CustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                int CustNo = CustomerNo(CustomerId);
                return
                    ctx.Orders.Where(o => o.Customer.CustomerNo == CustNo).Count() > 0;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// True when any payment account's InterestOrderCustomerNo equals the group number of the
        /// given row.
        /// </summary>
        public static bool HasPaymentAccountReference(int customerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                int custNo = CustomerNo(customerId);

                return ctx
                        .PaymentAccounts
                        .Where(p => p.InterestOrderCustomerNo == custNo)
                        .Count() > 0;           
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Saves one customer entity and pushes its credit limit and on-stop state to every row
        /// with the same CustomerNo. The other fields are saved only on the passed entity;
        /// UpdateGroup copies them to the whole group.
        /// </summary>
        public static Customer Update(Customer Customer, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                //Keep the credit limit in sync for all customer records that contain the same master no.
                decimal? creditLimit = Customer.CreditLimit;
                // A null OnStop is treated as false, so every row in the group is written with
                // false rather than null.
                bool isOnStop = Customer.OnStop ?? false;
                // Only rows whose value differs are marked as updated. Example: a group of three
                // rows with limits 500, 500 and 750 updated to 500 marks only the third row for
                // the credit limit.
                foreach (Customer c in ctx.Customers.Where(x => x.CustomerNo == Customer.CustomerNo))
                {
                    if (c.CreditLimit != creditLimit)
                    {
                        c.CreditLimit = creditLimit;
                        ctx.UpdateObject(c);
                    }
                    if (c.OnStop != isOnStop)
                    {
                        c.OnStop = isOnStop;
                        ctx.UpdateObject(c);
                    }
                }

                // The passed entity is marked and everything is saved together in one SaveChanges.
                ctx.UpdateObject(Customer);
                ctx.SaveChanges();

                return Customer;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Marks every entity in the list as updated and saves once. An empty list just runs
        /// SaveChanges with nothing marked.
        /// </summary>
        public static void Update(List<Customer> Customers, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                foreach (Customer c in Customers) ctx.UpdateObject(c);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Copies the master row's contact, address, delivery, terms and flag fields onto every row
        /// that shares its CustomerNo, then saves once. A master without a number changes nothing.
        /// Active, CustomerNo and ExtCustomerId are left as they are on each row.
        /// </summary>
        public static void UpdateGroup(Customer MasterCustomer, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                if (MasterCustomer.CustomerNo == null) return;
                foreach (Customer Customer in Customers.List(MasterCustomer.CustomerNo ?? -1, ctx))
                {
                    // Each row keeps its own CustomerId.
                    Customer.Title = MasterCustomer.Title ?? string.Empty;
                    Customer.FirstName = MasterCustomer.FirstName ?? string.Empty;
                    Customer.Surname = MasterCustomer.Surname ?? string.Empty;
                    Customer.Company = MasterCustomer.Company ?? string.Empty;
                    Customer.Department = MasterCustomer.Department ?? string.Empty;
                    Customer.JobTitle = MasterCustomer.JobTitle ?? string.Empty;
                    Customer.WorkTel = MasterCustomer.WorkTel ?? string.Empty;
                    Customer.HomeTel = MasterCustomer.HomeTel ?? string.Empty;
                    Customer.MobileTel = MasterCustomer.MobileTel ?? string.Empty;
                    Customer.OtherTel = MasterCustomer.OtherTel ?? string.Empty;
                    Customer.Fax = MasterCustomer.Fax ?? string.Empty;
                    Customer.Email = MasterCustomer.Email ?? string.Empty;
                    Customer.Address1 = MasterCustomer.Address1 ?? string.Empty;
                    Customer.Address2 = MasterCustomer.Address2 ?? string.Empty;
                    Customer.Address3 = MasterCustomer.Address3 ?? string.Empty;
                    Customer.Town = MasterCustomer.Town ?? string.Empty;
                    Customer.County = MasterCustomer.County ?? string.Empty;
                    Customer.Postcode = MasterCustomer.Postcode ?? string.Empty;
                    Customer.Country = MasterCustomer.Country ?? string.Empty;
                    // Missing relationship and type ids become -1 here, while DataRowToEntity
                    // turns a missing value into 0.
                    Customer.CustomerRelationshipId = MasterCustomer.CustomerRelationshipId ?? -1;
                    Customer.CustomerTypeId = MasterCustomer.CustomerTypeId ?? -1;
                    Customer.SubscribeToNewsletter = MasterCustomer.SubscribeToNewsletter ?? false;
                    Customer.DelTitle = MasterCustomer.DelTitle ?? string.Empty;
                    Customer.DelFirstname = MasterCustomer.DelFirstname ?? string.Empty;
                    Customer.DelSurname = MasterCustomer.DelSurname ?? string.Empty;
                    Customer.DelJobTitle = MasterCustomer.DelJobTitle ?? string.Empty;
                    Customer.DelDepartment = MasterCustomer.DelDepartment ?? string.Empty;
                    Customer.DelCompany = MasterCustomer.DelCompany ?? string.Empty;
                    Customer.DelTelephone = MasterCustomer.DelTelephone ?? string.Empty;
                    Customer.DelEmail = MasterCustomer.DelEmail ?? string.Empty;
                    Customer.DelAddress1 = MasterCustomer.DelAddress1 ?? string.Empty;
                    Customer.DelAddress2 = MasterCustomer.DelAddress2 ?? string.Empty;
                    Customer.DelAddress3 = MasterCustomer.DelAddress3 ?? string.Empty;
                    Customer.DelTown = MasterCustomer.DelTown ?? string.Empty;
                    Customer.DelCounty = MasterCustomer.DelCounty ?? string.Empty;
                    Customer.DelPostcode = MasterCustomer.DelPostcode ?? string.Empty;
                    Customer.DelCountry = MasterCustomer.DelCountry ?? string.Empty;
                    // Null payment terms are written as 0. DefaultPaymentTermsId then returns 0
                    // for these rows, because only a null value is mapped to 1 there.
                    Customer.DefaultPaymentTerms = MasterCustomer.DefaultPaymentTerms ?? 0;
                    Customer.CreditLimit = MasterCustomer.CreditLimit ?? 0.0m;
                    Customer.DiscountPercentage = MasterCustomer.DiscountPercentage ?? 0.0m;
                    Customer.TradeAccount = MasterCustomer.TradeAccount ?? false;
                    Customer.Notes = MasterCustomer.Notes ?? string.Empty;
                    Customer.OnStop = MasterCustomer.OnStop ?? false;
                    ctx.UpdateObject(Customer);
                }
                // All marked rows in the group go out in one save.
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Builds a new, unattached Customer from a DataRow, finding each column by the property
        /// name that Helpers.PropName returns. DBNull becomes 0, false, an empty string or 0.0m
        /// depending on the field. CustomerId, ExtCustomerId, OnStop and DefaultPaymentTerms are
        /// not read here, which is why the Modified branch of Update(DataTable) fills them
        /// afterwards. Every column read must exist in the table, or the DataRow indexer throws and
        /// the error is translated.
        /// </summary>
        public static Customer DataRowToEntity(DataRow dr)
        {
            try
            {
                Customer Customer = new Customer()
                {
                    CustomerNo = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().CustomerNo)]) ? 0 : (int?)dr[Helpers.PropName(() => new Customer().CustomerNo)] ?? 0,
                    CustomerRelationshipId = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().CustomerRelationshipId)]) ? 0 : (int?)dr[Helpers.PropName(() => new Customer().CustomerRelationshipId)] ?? 0,
                    CustomerTypeId = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().CustomerTypeId)]) ? 0 : (int?)dr[Helpers.PropName(() => new Customer().CustomerTypeId)] ?? 0,
                    SubscribeToNewsletter = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().SubscribeToNewsletter)]) ? false : (bool?)dr[Helpers.PropName(() => new Customer().SubscribeToNewsletter)] ?? false,
                    Title = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Title)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Title)],
                    FirstName = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().FirstName)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().FirstName)],
                    Surname = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Surname)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Surname)],
                    Company = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Company)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Company)],
                    Department = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Department)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Department)],
                    JobTitle = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().JobTitle)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().JobTitle)],
                    WorkTel = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().WorkTel)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().WorkTel)],
                    HomeTel = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().HomeTel)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().HomeTel)],
                    MobileTel = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().MobileTel)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().MobileTel)],
                    OtherTel = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().OtherTel)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().OtherTel)],
                    Fax = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Fax)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Fax)],
                    Email = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Email)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Email)],
                    Address1 = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Address1)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Address1)],
                    Address2 = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Address2)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Address2)],
                    Address3 = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Address3)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Address3)],
                    Town = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Town)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Town)],
                    County = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().County)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().County)],
                    Postcode = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Postcode)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Postcode)],
                    Country = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Country)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Country)],
                    DelTitle = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelTitle)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelTitle)],
                    DelFirstname = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelFirstname)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelFirstname)],
                    DelSurname = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelSurname)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelSurname)],
                    DelJobTitle = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelJobTitle)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelJobTitle)],
                    DelDepartment = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelDepartment)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelDepartment)],
                    DelCompany = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelCompany)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelCompany)],
                    DelTelephone = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelTelephone)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelTelephone)],
                    DelEmail = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelEmail)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelEmail)],
                    DelAddress1 = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelAddress1)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelAddress1)],
                    DelAddress2 = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelAddress2)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelAddress2)],
                    DelAddress3 = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelAddress3)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelAddress3)],
                    DelTown = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelTown)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelTown)],
                    DelCounty = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelCounty)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelCounty)],
                    DelPostcode = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelPostcode)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelPostcode)],
                    DelCountry = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DelCountry)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().DelCountry)],
                    CreditLimit = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().CreditLimit)]) ? 0.0m : (decimal?)dr[Helpers.PropName(() => new Customer().CreditLimit)] ?? 0.0m,
                    DiscountPercentage = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().DiscountPercentage)]) ? 0.0m : (decimal?)dr[Helpers.PropName(() => new Customer().DiscountPercentage)] ?? 0.0m,
                    TradeAccount = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().TradeAccount)]) ? false : (bool?)dr[Helpers.PropName(() => new Customer().TradeAccount)] ?? false,
                    Notes = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Notes)]) ? string.Empty : (string)dr[Helpers.PropName(() => new Customer().Notes)],
                    Active = Helpers.IsDBNull(dr[Helpers.PropName(() => new Customer().Active)]) ? false : (bool?)dr[Helpers.PropName(() => new Customer().Active)] ?? false,
                };
                return Customer;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Writes the changes held in a DataTable of customers back through the context, row by row
        /// according to RowState. The table is expected to carry the columns that DataRowToEntity
        /// reads plus CustomerId.
        /// </summary>
        public static void Update(DataTable customers, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                // The shared entity also serves as the target of the PropName lambdas that produce
                // column names, so it needs a value before the first Deleted row is handled.
                Customer Customer = new Customer();
                int customerId;

                foreach (DataRow dr in customers.Rows)
                {
                    // Unchanged rows are skipped. Any other state that matches no case below is
                    // passed over as well.
                    if (dr.RowState != DataRowState.Unchanged)
                    {
                        switch (dr.RowState)
                        {
                            case DataRowState.Added:
                                Customer = DataRowToEntity(dr);
                                // Add generates a fresh CustomerNo because autoGenerateCustomerNo
                                // defaults to true. The new CustomerId is written back into the
                                // row so the table shows the stored key.
                                dr[Helpers.PropName(() => Customer.CustomerId)] = Add(Customer);
                                break;
                            case DataRowState.Deleted:
                                // The current values of a deleted row cannot be read from a
                                // DataRow, so the CustomerId comes from the Original version.
                                Delete((int)dr[Helpers.PropName(() => Customer.CustomerId), DataRowVersion.Original]);
                                break;
                            case DataRowState.Modified:
                                //ORIGINAL VALUE
                                customerId = (int)dr[Helpers.PropName(() => Customer.CustomerId), DataRowVersion.Original];
                                //APPLY ANY CHANGES
                                Customer = DataRowToEntity(dr);
                                //SET THE CUSTOMERID TO THE ORIGINAL VALUE, SO WE CAN BE UPDATING THE CORRECT ONE
                                Customer.CustomerId = customerId;
                                //TAKE ONSTOP AND PAYMENT TERMS FROM THE ROW WHEN IT HAS THEM, OTHERWISE KEEP THE STORED VALUES
                                Customer stored = Customers.Customer(customerId, ctx);
                                // If the table has an OnStop column, DBNull becomes false and any
                                // other value is taken as is. Without the column, the stored value
                                // is kept. Example: a table without OnStop leaves a stored true
                                // untouched.
                                Customer.OnStop = dr.Table.Columns.Contains(Helpers.PropName(() => stored.OnStop)) ? (Helpers.IsDBNull(dr[Helpers.PropName(() => stored.OnStop)]) ? false : (bool?)dr[Helpers.PropName(() => stored.OnStop)]) : stored.OnStop;
                                // Unlike OnStop, a DBNull payment terms value stays null rather
                                // than becoming a default.
                                Customer.DefaultPaymentTerms = dr.Table.Columns.Contains(Helpers.PropName(() => stored.DefaultPaymentTerms)) ? (Helpers.IsDBNull(dr[Helpers.PropName(() => stored.DefaultPaymentTerms)]) ? null : (int?)dr[Helpers.PropName(() => stored.DefaultPaymentTerms)]) : stored.DefaultPaymentTerms;
                                //UPDATE
                                Update(Customer, ctx);
                                // Update(Customer) also spreads this row's credit limit and
                                // on-stop state to every row in its group.
                                break;
                        }
                    }
                }
                // Runs only after every row has been written. It turns the rows back to Unchanged
                // and drops the deleted ones, so calling again does nothing. If an error stops the
                // loop first, this call is not reached and the rows keep their states.
                customers.AcceptChanges();

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Fetches one page of customer list rows from the server operation
        /// Customers_VirtualListViewData. The page is given by StartIndex and EndIndex and uses the
        /// given filters and sort. It returns null when the operation returns no value; otherwise
        /// it deserialises the JSON string into list-view rows. VirtualListViewItemsCount and
        /// VirtualListViewIndex take the same filters, so pass identical values to keep the page,
        /// total and index in line.
        /// </summary>
        public static List<CustomersListViewData> VirtualListViewData(int StartIndex, int EndIndex, string SearchString, string RelationshipFilter, string TypeFilter, int SortColumn, int SortDirection, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                ctx.Timeout = 300;
                // The filter strings are escaped before being put in the query string, where each
                // one is wrapped in single quotes.
                SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);
                RelationshipFilter = Helpers.EscapeSpecialCharactersUrl(RelationshipFilter);
                TypeFilter = Helpers.EscapeSpecialCharactersUrl(TypeFilter);
                string data = ctx.Execute<string>(new Uri("Customers_VirtualListViewData?StartIndex=" + StartIndex + "&EndIndex=" + EndIndex + "&SearchString='" + SearchString + "'&RelationshipFilter='" + RelationshipFilter + "'&TypeFilter='" + TypeFilter + "'&SortColumn=" + SortColumn + "&SortDirection=" + SortDirection, UriKind.Relative)).SingleOrDefault();
                if (data == null) return null;
                return Helpers.DeserialiseFromJson<List<CustomersListViewData>>(data);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the number of rows that match the same search, relationship and type filters as
        /// VirtualListViewData. No paging or sort is applied, and the result is 0 when the
        /// operation returns no value.
        /// </summary>
        public static int VirtualListViewItemsCount(string SearchString, string RelationshipFilter, string TypeFilter, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                ctx.Timeout = 300;
                SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);
                RelationshipFilter = Helpers.EscapeSpecialCharactersUrl(RelationshipFilter);
                TypeFilter = Helpers.EscapeSpecialCharactersUrl(TypeFilter);
                return Convert.ToInt32(ctx.Execute<int>(new Uri("Customers_VirtualListViewDataCount?&SearchString='" + SearchString + "'&RelationshipFilter='" + RelationshipFilter + "'&TypeFilter='" + TypeFilter + "'", UriKind.Relative)).SingleOrDefault());
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the position of one CustomerId within the list filtered and sorted the same way
        /// as VirtualListViewData, so the caller can find which page holds that customer.
        /// </summary>
        public static int VirtualListViewIndex(int CustomerId, string SearchString, string RelationshipFilter, string TypeFilter, int SortColumn, int SortDirection, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);


                ctx.Timeout = 300;
                SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);
                RelationshipFilter = Helpers.EscapeSpecialCharactersUrl(RelationshipFilter);
                TypeFilter = Helpers.EscapeSpecialCharactersUrl(TypeFilter);
                return Convert.ToInt32(ctx.Execute<int>(new Uri("Customers_VirtualListViewIndex?CustomerId=" + CustomerId + "&SearchString='" + SearchString + "'&RelationshipFilter='" + RelationshipFilter + "'&TypeFilter='" + TypeFilter + "'&SortColumn=" + SortColumn + "&SortDirection=" + SortDirection, UriKind.Relative)).SingleOrDefault());

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Gets the total debt for a customer number from a server operation. The result is 0 when
        /// the operation returns no value.
        /// </summary>
        public static decimal Debt(int customerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                return Convert.ToDecimal(ctx.Execute<decimal>(new Uri("Customer_Debt?&CustomerNo=" + customerNo, UriKind.Relative)).SingleOrDefault());
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Gets the overdue part of the debt for a customer number from a server operation. The
        /// result is 0 when the operation returns no value.
        /// </summary>
        public static decimal OverdueDebt(int CustomerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                return Convert.ToDecimal(ctx.Execute<decimal>(new Uri("Customer_OverdueDebt?&CustomerNo=" + CustomerNo, UriKind.Relative)).SingleOrDefault());
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Reads the credit limit from the first active row with this number. The result is 0 when
        /// there is no active row or the limit is null.
        /// </summary>
        public static decimal CreditLimit(int CustomerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                Customer Customer = ctx.Customers.Where(x => x.CustomerNo == CustomerNo && x.Active == true).FirstOrDefault();
                return Customer == null ? 0.0m : Customer.CreditLimit ?? 0.0m;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Gets the unpaid order payments for a customer number as a serialised string and turns it
        /// into a list with Helpers.Deserialise. It returns null when the operation returns no
        /// value.
        /// </summary>
        public static List<Payments.PaymentsListView> UnPaidCustomerOrderPayments(int CustomerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                string data = ctx.Execute<string>(new Uri("Customer_UnPaidOrderPayments?CustomerNo=" + CustomerNo, UriKind.Relative)).SingleOrDefault();
                if (data == null) return null;
                return (List<Payments.PaymentsListView>)Helpers.Deserialise(data, typeof(List<Payments.PaymentsListView>));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Gets the unpaid order detail lines for a customer number in the same way as the payments
        /// above. It returns null when the operation returns no value.
        /// </summary>
        public static List<Orders.OrderDetails.OrderDetailData> UnPaidCustomerOrderDetails(int CustomerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                string data = ctx.Execute<string>(new Uri("Customer_UnPaidOrderDetails?CustomerNo=" + CustomerNo, UriKind.Relative)).SingleOrDefault();
                if (data == null) return null;
                return (List<Orders.OrderDetails.OrderDetailData>)Helpers.Deserialise(data, typeof(List<Orders.OrderDetails.OrderDetailData>));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Gets the balance for a customer number from a server operation. The result is 0 when the
        /// operation returns no value.
        /// </summary>
        public static decimal CustomerBalance(int CustomerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                return Convert.ToDecimal(ctx.Execute<decimal>(new Uri("Customer_CustomerBalance?CustomerNo=" + CustomerNo, UriKind.Relative)).SingleOrDefault());
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Row shape that VirtualListViewData deserialises into. Unlike the Customer entity, it
        /// carries relationship, type and payment terms as text instead of ids. Most value fields
        /// are nullable, so missing values stay null.
        /// </summary>
        public class CustomersListViewData
        {
            public int CustomerId { get; set; }
            public int? CustomerNo { get; set; }
            public string Title { get; set; }
            public string FirstName { get; set; }
            public string Surname { get; set; }
            public string Company { get; set; }
            public string Department { get; set; }
            public string JobTitle { get; set; }
            public string WorkTel { get; set; }
            public string HomeTel { get; set; }
            public string MobileTel { get; set; }
            public string OtherTel { get; set; }
            public string Fax { get; set; }
            public string Email { get; set; }
            public string Address1 { get; set; }
            public string Address2 { get; set; }
            public string Address3 { get; set; }
            public string Town { get; set; }
            public string County { get; set; }
            public string Postcode { get; set; }
            public string Country { get; set; }
            public string CustomerRelationship { get; set; }
            public string CustomerType { get; set; }
            public bool? SubscribeToNewsletter { get; set; }
            public string DelTitle { get; set; }
            public string DelFirstname { get; set; }
            public string DelSurname { get; set; }
            public string DelJobTitle { get; set; }
            public string DelDepartment { get; set; }
            public string DelCompany { get; set; }
            public string DelTelephone { get; set; }
            public string DelEmail { get; set; }
            public string DelAddress1 { get; set; }
            public string DelAddress2 { get; set; }
            public string DelAddress3 { get; set; }
            public string DelTown { get; set; }
            public string DelCounty { get; set; }
            public string DelPostcode { get; set; }
            public string DelCountry { get; set; }
            public string PaymentTerms { get; set; }
            public decimal? CreditLimit { get; set; }
            public decimal? DiscountPercentage { get; set; }
            public bool? TradeAccount { get; set; }
            public string Notes { get; set; }
            public bool? OnStop { get; set; }
        }

        /// <summary>
        /// Delivery counterpart of FormatCustomerAddress, with the same order rules: empty parts
        /// are skipped and each kept part ends with a newline.
        /// </summary>
        public static string FormatCustomerDelAddress(Customer Customer)
        {
            if (Customer == null) return string.Empty;
            return
                (String.IsNullOrEmpty(Customer.DelAddress1) ? string.Empty : Customer.DelAddress1 + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.DelAddress2) ? string.Empty : Customer.DelAddress2 + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.DelAddress3) ? string.Empty : Customer.DelAddress3 + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.DelTown) ? string.Empty : Customer.DelTown + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.DelCounty) ? string.Empty : Customer.DelCounty + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.DelPostcode) ? string.Empty : Customer.DelPostcode + Environment.NewLine) +
                (String.IsNullOrEmpty(Customer.DelCountry) ? string.Empty : Customer.DelCountry + Environment.NewLine);
        }

        /// <summary>
        ///     This class supports the Pelviria Framework and is not intended to be used directly from your code.
        ///     This class is used to provide Edit and Lookup operations against the CustomerRelationship Table.
        /// </summary>
        public static class Relationships
        {
            /// <summary>
            /// Returns all customer relationships sorted by Description.
            /// </summary>
            public static List<CustomerRelationship> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);

                    return ctx.CustomerRelationships.OrderBy(cr => cr.Description).ToList();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Returns the relationship with this id, or null when none matches.
            /// </summary>
            public static CustomerRelationship Relationship(int RelationshipId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                    return ctx.CustomerRelationships.Where(cr => cr.CustomerRelationshipId == RelationshipId).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Sets the relationship on the single row with this CustomerId and saves it. Other
            /// rows with the same CustomerNo are left unchanged; UpdateGroup copies the value
            /// across the group.
            /// </summary>
            public static void Update(int CustomerId, int RelationshipId, PelviriaEntities ctx = null)
            {
                try
                {

                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                    Customer Customer = Customers.Customer(CustomerId, ctx);
                    Customer.CustomerRelationshipId = RelationshipId;
                    ctx.UpdateObject(Customer);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
        }

        /// <summary>
        ///     This class supports the Pelviria Framework and is not intended to be used directly from your code.
        ///     This class is used to provide Edit and Lookup operations against the CustomerType Table.
        /// </summary>
        public class Types
        {
            /// <summary>
            /// Returns the customer type with this id, or null when none matches.
            /// </summary>
            public static CustomerType Type(int CustomerTypeId, PelviriaEntities ctx = null)
            {

                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                    return ctx.CustomerTypes.Where(ct => ct.CustomerTypeId == CustomerTypeId).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Returns id and description pairs for all customer types, sorted by Description and
            /// projected in the query, so full entities are not returned.
            /// </summary>
            public static List<CustomerTypesList> List(PelviriaEntities ctx = null)
            {

                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                    return
                        ctx.CustomerTypes.OrderBy(ct => ct.Description).Select(ct => new CustomerTypesList
                        {
                            CustomerTypeId = ct.CustomerTypeId,
                            Description = ct.Description
                        }).ToList();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Light pair of id and description returned by List.
            /// </summary>
            public class CustomerTypesList
            {
                public int CustomerTypeId { get; set; }
                public string Description { get; set; }
            }

            /// <summary>
            /// Marks the given type entity as updated and saves it on the context.
            /// </summary>
            public static void Update(CustomerType CustomerType, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                    ctx.UpdateObject(CustomerType);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Writes the changed rows of a customer-type DataTable back by RowState: Added rows
            /// are inserted, Deleted rows are deleted by their original id, and Modified rows
            /// update the description. AcceptChanges runs only after every row has been handled.
            /// </summary>
            public static void Update(DataTable CustomerTypes, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                    foreach (DataRow dr in CustomerTypes.Rows)
                    {
                        if (dr.RowState != DataRowState.Unchanged)
                        {
                            // The new entity serves as the PropName target for column names and,
                            // in the Added case, as the object that gets inserted.
                            CustomerType CustomerType = new CustomerType();
                            switch (dr.RowState)
                            {
                                case DataRowState.Added:
                                    CustomerType.Description = (string)dr[Helpers.PropName(() => CustomerType.Description)];
                                    // The stored id returned by Add is written back into the row.
                                    dr[Helpers.PropName(() => CustomerType.CustomerTypeId)] = Add(CustomerType);
                                    break;
                                case DataRowState.Deleted:
                                    // A deleted row's current values cannot be read, so its id
                                    // comes from the Original version.
                                    Delete((int)dr[Helpers.PropName(() => CustomerType.CustomerTypeId), DataRowVersion.Original]);
                                    break;
                                case DataRowState.Modified:
                                    // The id comes from the current version of the row here,
                                    // unlike in the Deleted case.
                                    CustomerType UpdatedCustomerType = Customers.Types.Type((int)dr[Helpers.PropName(() => CustomerType.CustomerTypeId)], ctx);
                                    UpdatedCustomerType.Description = (string)dr[Helpers.PropName(() => UpdatedCustomerType.Description)];
                                    Update(UpdatedCustomerType, ctx);
                                    break;
                            }
                        }
                    }
                    // Marks every row Unchanged and drops the deleted rows once all writes have
                    // finished.
                    CustomerTypes.AcceptChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Inserts a new type holding the given id and description and returns the id of the
            /// stored row, read after SaveChanges.
            /// </summary>
            public static int Add(CustomerType CustomerType, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                    IXTETOR.db.CustomerType dynCustomerType = new IXTETOR.db.CustomerType()
                    {
                        CustomerTypeId = CustomerType.CustomerTypeId,
                        Description = CustomerType.Description,
                    };
                    ctx.AddToCustomerTypes(dynCustomerType);
                    ctx.SaveChanges();
                    return dynCustomerType.CustomerTypeId;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Loads the type with this id through the same context, deletes it and saves.
            /// </summary>
            public static void Delete(int CustomerTypeId, PelviriaEntities ctx = null)
            {

                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                    CustomerType CustomerType = Type(CustomerTypeId, ctx);
                    ctx.DeleteObject(CustomerType);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Counts customer rows that use this type, active and inactive alike, so a customer
            /// with several rows under one number counts once per row.
            /// </summary>
            public static int Count(int CustomerTypeId, PelviriaEntities ctx = null)
            {

                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                    return ctx.Customers.Where(c => c.CustomerTypeId == CustomerTypeId).Count();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
        }

        /// <summary>
        /// Customers listed for bulk statements, with their outstanding balance and email address,
        /// taken from a single server operation.
        /// </summary>
        public static class BulkStatements
        {
            /// <summary>
            /// One bulk-statement line: customer number, display name, outstanding balance and
            /// email.
            /// </summary>
            public class ListView
            {
                public int CustomerNo { get; set; }
                public string CustomerName { get; set; }
                public decimal OutstandingBalance { get; set; }
                public string EmailAddress { get; set; }
            }

            /// <summary>
            /// Gets the serialised list from the server operation Customer_BulkStatements and
            /// deserialises it. It returns null when the operation returns no value.
            /// </summary>
            public static List<ListView> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(null);
                    string data = ctx.Execute<string>(new Uri("Customer_BulkStatements", UriKind.Relative)).SingleOrDefault();
                    if (data == null) return null;
                    return (List<ListView>)Helpers.Deserialise(data, typeof(List<ListView>));
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
        }
    }
}
