/*
 * A bindable point-of-sale order that holds an IOrder, a Customer, display text for order number
 * and customer name, and a gross total discount. It creates an order for a user id, loads one by
 * number, closes it, and writes it to the database by update or insert. It can also report whether
 * an order or customer is loaded and recompute totals from the line collection, with
 * OnOrderTotalChanged for total changes.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;

namespace Pelviria.Pro.WPF.ViewModels.POS.Orders
{
    public interface IPosOrder : INotifyPropertyChanged
    {
        IOrder Order { get; set; }
        Customer Customer { get; set; }
        string OrderNumberText { get; set; }
        string CustomerNameText { get; set; }
        decimal OrderTotalDiscountGross { get; set; }
        void CreateOrder(int pelviriaUserId);
        bool IsOrderLoaded();
        bool IsCustomerLoaded();
        void UpdateOrInsertOrderToDb();
        void LoadOrder(int orderNo);
        void CloseOrder();
        event EventHandler OnOrderTotalChanged;
        void UpdateOrderTotals(ObservableCollection<IOrderDetail> orderDetails);
    }
}
