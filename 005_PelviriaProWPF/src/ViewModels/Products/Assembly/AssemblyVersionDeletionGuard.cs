/*
 * Decides whether the selected assembly version in a product assembly editor may be deleted, and
 * tells the user why when it may not. AllConditionsMet runs the default-version check first and
 * the order-usage check second, and it stops at the first check that blocks, so the user sees at
 * most one message per call. Order numbers are looked up in the orders data source by the product
 * SKU and the selected version's number.
 */
using IXTETOR.DAL.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using System.Linq;

namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly;

public class AssemblyVersionDeletionGuard : IAssemblyVersionDeletionGuard
{
    private readonly IOrdersDynamic _ordersDynamic;
    private readonly IUserNotification _userNotification;

    public AssemblyVersionDeletionGuard(IOrdersDynamic ordersDynamic, IUserNotification userNotification)
    {
        _ordersDynamic = ordersDynamic;
        _userNotification = userNotification;
    }

    /// <summary>
    /// Returns true only when neither check blocks; a blocking check has already shown its message
    /// by the time false comes back.
    /// </summary>
    public bool AllConditionsMet(ProductAssemblyEditorViewModel viewmodel)
    {
        if (IsTryingToDeleteDefaultVersion(viewmodel)) return false;
        if (IsAssemblyVersionUsedOnAnOrder(viewmodel)) return false;

        return true;
    }

    private bool IsAssemblyVersionUsedOnAnOrder(ProductAssemblyEditorViewModel viewmodel)
    {
        // find any orders with this version in them
        var orderNumbers =
            _ordersDynamic.OrderNumbersAssemblyVersionUsedOn(viewmodel.Product.SKU,
                viewmodel.SharedPricingViewModel.SelectedAssemblyVersion.VersionNumber);

        if (orderNumbers.Any())
        {
            // Builds a comma-separated list of at most ten order numbers. With 13 orders the text
            // is the first ten joined by commas, followed by " and 3 others."
            string im = string.Empty;
            foreach (var orderNumber in orderNumbers.Count > 10
                         ? orderNumbers.Take(10).ToList()
                         : orderNumbers.ToList())
            {
                im += string.Format("{0}", orderNumber);
                if (orderNumber != orderNumbers.Take(10).Last())
                    im += ", ";
            }

            if (orderNumbers.Count > 10)
                im += string.Format(" and {0} others.", orderNumbers.Count - 10);

            _userNotification.PresentInformationMessageToUser("Assembly Version In Use",
                $"This assembly version is used on the following order numbers:\r\n\r\n{im}\r\n\r\nYou cannot delete an assembly version if it is present on an order.");

            return true;
        }

        return false;
    }

    private bool IsTryingToDeleteDefaultVersion(ProductAssemblyEditorViewModel viewmodel)
    {
        // Deleting the default is refused only while other versions exist; a default that is the
        // only version passes this check.
        if (viewmodel.SharedPricingViewModel.SelectedAssemblyVersion.IsDefault &&
            viewmodel.SharedPricingViewModel.AssemblyVersions.Count > 1)
        {
            _userNotification.PresentInformationMessageToUser("Cannot Delete Default",
                "You cannot delete the default version of this assembly.\r\n\r\nSet another assembly version as the default and try again.");
            return true;
        }

        return false;
    }
}
