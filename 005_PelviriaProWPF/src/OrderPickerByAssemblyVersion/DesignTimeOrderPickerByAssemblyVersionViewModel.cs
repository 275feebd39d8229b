/*
 * Subclass of the order picker view model whose empty constructor only runs the base class's
 * parameterless constructor.
 */
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderPicker;

namespace OrderPickerByAssemblyVersion
{
    public class DesignTimeOrderPickerByAssemblyVersionViewModel : OrderPickerByAssemblyVersionViewModel
    {
        public DesignTimeOrderPickerByAssemblyVersionViewModel()
        {
        }
    }
}
