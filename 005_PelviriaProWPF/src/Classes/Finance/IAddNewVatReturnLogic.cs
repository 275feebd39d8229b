/*
 * Declares a single asynchronous operation that adds a new VAT return and returns a Task.
 */
using System.Threading.Tasks;

namespace Pelviria.Pro.WPF.Classes.Finance
{
    public interface IAddNewVatReturnLogic
    {
        Task AddNewVatReturn();
    }
}
