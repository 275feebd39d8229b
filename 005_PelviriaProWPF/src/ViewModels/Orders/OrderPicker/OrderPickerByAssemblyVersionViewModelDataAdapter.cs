/*
 * Supplies the order picker's data by asking the orders data access layer for the orders that use
 * the view model's AssemblyId. Both the cancellable load and LoadRecordData funnel into the one
 * load method.
 */
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderPicker
{
    public class OrderPickerByAssemblyVersionViewModelDataAdapter : IOrderPickerByAssemblyVersionViewModelDataAdapter<OrderPickerByAssemblyVersionViewModel>
    {
        /// <summary>
        /// The cancellation token is not passed on, so a load cannot be cancelled once it has
        /// started.
        /// </summary>
        public void LoadDataFromModel(OrderPickerByAssemblyVersionViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        // No lookup lists to load.
        public void LoadLookupData(OrderPickerByAssemblyVersionViewModel viewModel)
        {
        }
        public void LoadRecordData(OrderPickerByAssemblyVersionViewModel viewModel) => LoadDataFromModel(viewModel);
        // Nothing is edited here, so there is nothing to save.
        public void SaveDataToModel(OrderPickerByAssemblyVersionViewModel viewModel)
        {
        }

        private readonly IOrdersDynamic _ordersDynamic;

        public OrderPickerByAssemblyVersionViewModelDataAdapter(IOrdersDynamic ordersDynamic)
        {
            _ordersDynamic = ordersDynamic;
        }

        public void LoadDataFromModel(OrderPickerByAssemblyVersionViewModel viewModel)
        {
            // Replaces the whole Orders list rather than merging into it.
            viewModel.Orders = _ordersDynamic.GetOrderPickerByAssemblyVersionDto(viewModel.AssemblyId);
        }
    }
}
