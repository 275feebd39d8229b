using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IXTETOR.DAL
{
    public class CustomersDynamic : DalBase, ICustomers
    {
        [Unity.InjectionConstructor]
        public CustomersDynamic()
            : base()
        { }
        // Conditional Dependency Injection...used for the UnitTesting project
        public CustomersDynamic(PelviriaEntities ctx)
            : base(ctx)
        { }

        public void SetCustomerRelationshipToActiveByCustomerId(int customerId)
        {
            try
            {
                if (customerId > 0)
                {
                    Ctx.Execute<string>(new Uri(
                        $"Customers_SetCustomerRelationshipToActiveByCustomerId?customerId={customerId}",
                        UriKind.Relative));
                }
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int GetActiveCustomerIdByCustomerNo(int customerNo)
        {
            try
            {
                this.Ctx.IgnoreResourceNotFoundException = true;

                return
                    Ctx.Customers
                    .Where(c => c.CustomerNo == customerNo && c.Active == true)
                        .FirstOrDefault()
                        ?.CustomerId ?? 0;
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public Customer GetCustomer(int customerId)
        {
            try
            {
                this.Ctx.IgnoreResourceNotFoundException = true;

                return
                    Ctx.Customers
                    .Where(c => c.CustomerId == customerId)
                        .FirstOrDefault();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public Customer GetActiveCustomerByCustomerNo(int customerNo)
        {
            try
            {
                var customerId = GetActiveCustomerIdByCustomerNo(customerNo);

                return GetCustomer(customerId);
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public string GetCustomerNameFormatted(int customerNo)
        {
            try
            {
                var customer = GetActiveCustomerByCustomerNo(customerNo);

                return FormatCustomerName(customer?.Company, customer?.FirstName, customer?.Surname);
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public bool HasCreditAccount(int customerNo)
        {
            try
            {
                var customer = GetCustomer(GetActiveCustomerIdByCustomerNo(customerNo));

                return customer?.CreditLimit > 0;
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public bool IsOnStop(int customerNo)
        {
            try
            {
                var customer = GetCustomer(GetActiveCustomerIdByCustomerNo(customerNo));

                return customer?.OnStop == true;
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public string FormatCustomerName(string company, string firstName, string surname)
        {
            return FormatCustomerName(string.Empty, company, firstName, surname);
        }

        public string FormatCustomerName(string Title, string Company, string FirstName, string Surname)
        {
            return (Company + " " + (!string.IsNullOrEmpty(Company) && (!string.IsNullOrEmpty(Title) || !string.IsNullOrEmpty(FirstName) || !string.IsNullOrEmpty(Surname)) ? "- " : "") + Title + ((Title ?? "").Length > 0 ? " " : "") + FirstName + ((FirstName ?? "").Length > 0 ? " " : "") + Surname).Trim().ToString();
        }

        public decimal Debt(int customerNo)
        {
            try
            {
                return Ctx.Execute<decimal>(
                    new Uri($"Customer_Debt?&CustomerNo=" + customerNo.ToString(),
                        UriKind.Relative)).SingleOrDefault();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public decimal OverdueDebt(int customerNo)
        {
            try
            {
                return Ctx.Execute<decimal>(
                    new Uri($"Customer_OverdueDebt?&CustomerNo=" + customerNo.ToString(),
                        UriKind.Relative)).SingleOrDefault();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public decimal CreditLimit(int customerNo)
        {
            try
            {
                var customer =
                    Ctx.Customers
                        .Where(x => x.CustomerNo == customerNo && x.Active == true)
                        .FirstOrDefault();

                if (customer == null)
                {
                    return 0.0m;
                }
                else
                {
                    return customer.CreditLimit.GetValueOrDefault(0.0m);
                }
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        public int CustomerNo(int customerId)
        {
            try
            {
                var qry =
                    Ctx.Customers
                        .Where(c => c.CustomerId == customerId);

                var result =
                        qry.Select(c => new { c.CustomerNo })
                        .FirstOrDefault();

                return result != null
                    && result.CustomerNo != null
                    ? result.CustomerNo.GetValueOrDefault()
                    : 0;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
