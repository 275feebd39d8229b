/*
 * Contract for customer lookups and credit figures, mostly keyed by customer number. CustomerNo
 * converts a customer id to its number, and the two FormatCustomerName overloads differ only by a
 * title parameter.
 */
using IXTETOR.db;

namespace IXTETOR.DAL.Interfaces
{
    public interface ICustomers
    {
        int GetActiveCustomerIdByCustomerNo(int customerNo);
        Customer GetCustomer(int customerId);
        Customer GetActiveCustomerByCustomerNo(int customerNo);
        string GetCustomerNameFormatted(int customerNo);

        bool HasCreditAccount(int customerNo);

        decimal Debt(int customerNo);
        decimal OverdueDebt(int customerNo);
        decimal CreditLimit(int customerNo);

        int CustomerNo(int customerId);

        bool IsOnStop(int customerNo);

        void SetCustomerRelationshipToActiveByCustomerId(int customerId);
        
        string FormatCustomerName(string company, string firstName, string surname);
        string FormatCustomerName(string title, string company, string firstName, string surname);
    }
}
