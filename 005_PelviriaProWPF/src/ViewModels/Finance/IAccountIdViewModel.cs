/*
 * Exposes a read-only AccountId for code that needs only that value from a view model.
 */
namespace Pelviria.Pro.WPF.ViewModels.Finance
{
    public interface IAccountIdViewModel
    {
        int AccountId { get; }
    }
}
