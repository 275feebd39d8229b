using System;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using IXTETOR.DAL;

namespace Pelviria.Pro.WPF.ViewModels.POS.Orders
{
  public class PosOrderCompleter : IPosOrderCompleter
  {
    #region dyrefs

    private readonly IStockControlProductDeliverer _productDeliverer;

    #endregion
   
    #region Constructor
    public PosOrderCompleter(IStockControlProductDeliverer productDeliverer)
    {
      _productDeliverer = productDeliverer;
    }
      
    #endregion
    
    #region Methods
      /// <summary>
      /// Sets the status first, then delivers stock. The check runs before delivery, so it sees the
      /// stock state before anything is delivered. leaveInProgress forces In Progress even when
      /// everything could be delivered.
      /// </summary>
      public void CompleteOrder(bool leaveInProgress, Order order, OrderDetailsProductsViewModel viewModel)
      {
         if (_productDeliverer.AllProductsDeliverableOrReturned(viewModel) && !leaveInProgress)
            // Set order status to Completed if all is deliverable or returned
            order.StatusId = (int)Pelviria.Shared.Orders.OrderStatusesSystemReserved.Complete;
         else // Otherwise set order status to In Progress
            order.StatusId = (int)Pelviria.Shared.Orders.OrderStatusesSystemReserved.InProgress;

         // Deliver all deliverable products
         _productDeliverer.DeliverAllDeliverableProducts(viewModel);
   
         // Set the date ordered if it is not set yet
         if (order.DateOrdered == null)
            order.DateOrdered = DateTime.Now;
   
         // Default the comments when none were entered
         if (string.IsNullOrEmpty(order.Comments))
            order.Comments = "Shop Sale";
      }
    
   #endregion

  }
}
