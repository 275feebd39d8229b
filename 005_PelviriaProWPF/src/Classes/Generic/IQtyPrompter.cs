/*
 * Asks the user for an integer quantity, given an upper bound maxQty.
 */
namespace Pelviria.Pro.WPF.Classes.Generic
{
    public interface IQtyPrompter
    {
        int GetQtyFromUser(int maxQty);
    }
}
