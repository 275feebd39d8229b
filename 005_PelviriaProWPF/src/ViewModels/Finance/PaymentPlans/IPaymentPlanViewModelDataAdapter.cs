/*
 * Adds deletion of a payment plan, given its whole view model, to the generic data adapter.
 */
namespace Pelviria.Pro.WPF.ViewModels.Finance.PaymentPlans
{
    public interface IPaymentPlanViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
       void DeletePaymentPlan(PaymentPlanViewModel viewModel);
    }
}
