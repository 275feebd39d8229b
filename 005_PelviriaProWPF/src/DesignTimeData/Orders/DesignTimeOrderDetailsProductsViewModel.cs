/*
 * Design-time subclass of the order details products view model. It fills OrderDetails with two
 * root rows, and only the first is marked as an assembly. Each OrderDetail gets a guard stub in
 * place of the real quantity guard; every other constructor argument is passed as null.
 */
using System.Collections.ObjectModel;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.DesignTimeData.Orders
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeOrderDetailsProductsViewModel : OrderDetailsProductsViewModel
    {
        public DesignTimeOrderDetailsProductsViewModel()
        {
            // Only the third constructor argument is supplied. It is a fresh
            // FakeOrderDetailQtyGuard for each row.
            OrderDetails = new ObservableCollection<IOrderDetail>()
            {
                new OrderDetail(null, null, new FakeOrderDetailQtyGuard(), null, null)
                {
                    // StockLevel is a display string in the form "available/required", such as
                    // "10/12".
                    Sku = 123456,
                    Description = "A fine product",
                    Manufacturer = "Acme Things",
                    Qty = 12,
                    StockLevel = "10/12",
                    IsRootItem = true,
                    IsAssembly = true
                },
                new OrderDetail(null, null, new FakeOrderDetailQtyGuard(), null, null)
                {
                    Sku = 123457,
                    Description = "Another fine product",
                    Manufacturer = "Acme Things",
                    Qty = 1,
                    StockLevel = "0/1",
                    IsRootItem = true
                },
            };
        }

        //
        // These are only required as default constructors are needed for bindings in XAML
        //
        private class FakeOrderDetailQtyGuard : IOrderDetailQtyGuard
        {
            // ReSharper disable once ParameterOnlyUsedForPreconditionCheck.Global
            public bool AllConditionsMet(int viewmodel)
            {
                // The guard passes for every value, so nothing it checks can stop a quantity
                // change at design time.
                return true;
            }

            /// <summary>
            /// Not set by anything in this class.
            /// </summary>
            public IOrderDetail OrderDetail { get; set; }
        }
    }
}
