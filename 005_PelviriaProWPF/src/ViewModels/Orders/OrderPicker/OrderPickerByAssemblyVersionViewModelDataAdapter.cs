using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderPicker
{
    public class OrderPickerByAssemblyVersionViewModelDataAdapter : IOrderPickerByAssemblyVersionViewModelDataAdapter<OrderPickerByAssemblyVersionViewModel>
    {
        private readonly IOrdersDynamic _ordersDynamic;

        public OrderPickerByAssemblyVersionViewModelDataAdapter(IOrdersDynamic ordersDynamic)
        {
            _ordersDynamic = ordersDynamic;
        }

        /// <summary>
        /// Replaces the whole Orders list for the current AssemblyId.
        /// </summary>
        public void LoadDataFromModel(OrderPickerByAssemblyVersionViewModel viewModel)
        {
            viewModel.Orders = _ordersDynamic.GetOrderPickerByAssemblyVersionDto(viewModel.AssemblyId);
        }
    }
}
