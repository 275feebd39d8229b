/*
 * Tracks the order being built at the point of sale. The shared state is Order.DbOrder, the record
 * that gets stored, plus the chosen Customer. CreateOrder or LoadOrder fills DbOrder,
 * UpdateOrderTotals recalculates its totals from the line items and raises OnOrderTotalChanged,
 * UpdateOrInsertOrderToDb stores it, and CloseOrder clears both. The order-number and
 * customer-name strings are refreshed from that state and raise PropertyChanged so bound views
 * update.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Collections.ObjectModel;
using System.Runtime.CompilerServices;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using static IXTETOR.Orders;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using static IXTETOR.Config.Finance;


namespace Pelviria.Pro.WPF.ViewModels.POS.Orders
{
  public class PosOrder : IPosOrder, INotifyPropertyChanged
   {
      #region dyrefs

      private readonly IOrdersDynamic _ordersDynamic;
      private readonly ICustomers _customersDynamic;
   
      #endregion
   
      #region Properties

      private Customer _customer;
      private string _orderNumberText;
      private string _customerNameText;

      /// <summary>
      /// The constructor never sets this, so a caller must assign it before using any method that
      /// reads or writes Order.DbOrder.
      /// </summary>
      public IOrder Order { get; set; } 
      public Customer Customer
      {
         get => _customer;
         set
         {
            // An equal customer is ignored. Customer raises no PropertyChanged of its own; only
            // CustomerNameText, rebuilt by UpdateCustomerText, notifies the view.
            if (Equals(value, _customer)) return;
            _customer = value;
            UpdateCustomerText();
         }
      }

      public string OrderNumberText
      {
         get => _orderNumberText;
         set
         {
            if (value == _orderNumberText) return;
            _orderNumberText = value;
            OnPropertyChanged();
         }
      }

      public string CustomerNameText
      {
         get => _customerNameText;
         set
         {
            if (value == _customerNameText) return;
            _customerNameText = value;
            OnPropertyChanged();
         }
      }

      #endregion
   
      #region Constructor

    public PosOrder(IOrdersDynamic ordersDynamic,
                     ICustomers customersDynamic)
    {
      _ordersDynamic = ordersDynamic;
      _customersDynamic = customersDynamic;
    }

      #endregion
   
      #region Methods

      public void CreateOrder(int pelviriaUserId)
      {
         // A fresh POS record replaces DbOrder. Customer defaults are copied only if a customer is
         // already set, so a customer assigned after this call does not reach these fields.
         Order.DbOrder = _ordersDynamic.CreateNewPosOrder();

         if (Customer != null)
         {
            Order.DbOrder.CustomerId = Customer.CustomerId; 
            Order.DbOrder.PaymentTermsId = Customer.DefaultPaymentTerms;
            Order.DbOrder.UseTradeMargins = Customer.TradeAccount;
         }

         // The raising user is recorded whether or not a customer was chosen.
         Order.DbOrder.RaisedBy = pelviriaUserId;
      }
      public bool IsOrderLoaded()
      {
         return Order.DbOrder != null; 
      }
      public bool IsCustomerLoaded()
      {
         return Customer != null;
      }

      #region eventhandlers

      public event EventHandler OnOrderTotalChanged;

      #endregion

      public void UpdateOrderTotals(ObservableCollection<IOrderDetail> orderDetails)
      {
         // Totals are recalculated only when the order has a tax calculation method. Without one,
         // the totals keep their old values and no event is raised.
         if (Order.DbOrder.TaxCalculationMethod.HasValue)
         {
            // The totaliser starts with the order-level fixed and percentage gross discounts. Each
            // line then adds its price, quantity, VAT rate and SKU. A null collection leaves only
            // the discounts.
            var totaliser = new Totaliser((TaxcalculationModes)Order.DbOrder.TaxCalculationMethod.Value,
                                          Order.DbOrder.DiscountFixedGross,
                                          Order.DbOrder.DiscountPercentageGross);

            if (orderDetails != null)
            {
               foreach (var orderDetail in orderDetails)
               {
                  totaliser.AddItem(new Totaliser.GenericItem
                                    {
                                       Price = orderDetail.PriceEach,
                                       Quantity = orderDetail.Qty,
                                       TaxPercentage = (decimal)orderDetail.SelectedVatRate.Rate,
                                       SKU = orderDetail.Sku
                                    });
               }
            }

            Order.DbOrder.NetTotal = totaliser.NetTotal(false);
            Order.DbOrder.TaxTotal = totaliser.TaxTotal(false);
            Order.DbOrder.GrossTotal = totaliser.GrossTotal(false);

            // The gross discount total is kept on this object, not on the stored record.
            OrderTotalDiscountGross = totaliser.OrderTotalDiscountGross();

            // Raised after the three totals are written, so listeners read the new values.
            OnOrderTotalChanged?.Invoke(this, EventArgs.Empty);
         }
      }

      public decimal OrderTotalDiscountGross { get; set; }

      public void UpdateOrInsertOrderToDb()
      {
         // An OrderNo of zero marks a record that has not been stored yet, so it is added rather
         // than updated. The number text is rebuilt only after Add, so it shows the OrderNo the
         // record holds at that point.
         if (Order.DbOrder.OrderNo == 0)
         {
            _ordersDynamic.Add(Order.DbOrder);
            UpdateOrderNoText();
         }
         else
            _ordersDynamic.Update(Order.DbOrder);
      }

      public void LoadOrder(int orderNo)
      {
         Order.DbOrder = _ordersDynamic.GetOrder(orderNo);
         // A null CustomerId becomes 0 before the lookup. The result goes through the Customer
         // setter, which rebuilds the name text.
         Customer = _customersDynamic.GetCustomer(Order.DbOrder.CustomerId.GetValueOrDefault());

         UpdateOrderNoText();
         // Listeners are notified without recalculating, so they see the totals as loaded from the
         // record.
         OnOrderTotalChanged?.Invoke(this, EventArgs.Empty);
      }

   private void UpdateOrderNoText()
    {

      // For example, OrderNo 123 gives "Order No. 123". With no record, the text is empty.
      OrderNumberText = IsOrderLoaded()
                               ? $"Order No. {Order.DbOrder.OrderNo}"
                               : string.Empty;
    }

    private void UpdateCustomerText()
       {
      // Trade accounts get four leading spaces before "Customer: ". A null TradeAccount counts as
      // non-trade.
      if (!IsCustomerLoaded())
      {
         CustomerNameText = string.Empty;
      }
      else if (Customer.TradeAccount.GetValueOrDefault())
      {
         CustomerNameText = "    Customer: " + _customersDynamic.FormatCustomerName(Customer.Title,
                                                                                    Customer.Company,
                                                                                    Customer.FirstName,
                                                                                    Customer.Surname);
      }
      else
      {
         CustomerNameText = "Customer: " + _customersDynamic.FormatCustomerName(Customer.Title,
                                                                                Customer.Company,
                                                                                Customer.FirstName,
                                                                                Customer.Surname);
      }
   }
      
      public void CloseOrder()
      {
       
      // If Customer was already null, the setter returns early, so the explicit UpdateCustomerText
      // below still clears the name text.
      Customer = null;
      Order.DbOrder = null;
      // With DbOrder now null, IsOrderLoaded is false and the number text becomes empty.
      UpdateOrderNoText();
      UpdateCustomerText();

      }

   #endregion
   
   #region EventHandlers
    
   public event PropertyChangedEventHandler PropertyChanged;

   /// <summary>
   /// CallerMemberName fills in the calling setter's name, for example OrderNumberText.
   /// </summary>
   protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
   {
      PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
    }

    protected bool SetField<T>(ref T field, T value, [CallerMemberName] string propertyName = null)
   {
      if (EqualityComparer<T>.Default.Equals(field, value)) return false;

      field = value;
      OnPropertyChanged(propertyName);

      return true;
   }

   #endregion
  }
}
