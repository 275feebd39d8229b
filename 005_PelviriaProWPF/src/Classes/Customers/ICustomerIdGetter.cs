/*
 * Asks for a customer number, where null means none was chosen.
 */
namespace Pelviria.Pro.WPF.Classes.Customers
{
    public interface ICustomerIdGetter
    {
        int? GetCustomerNo();
    }
}
