/*
 * Declares a purchase line, its per-order child rows and a factory for lines. A line holds
 * quantities, prices, a VAT rate and an observable collection of child rows. Each child links the
 * line to a customer order with required and received quantities. Lines raise change events, and a
 * child raises OnQtyReceivedChanged, whose EventHandler signature matches the line's public
 * OnQtyReceivedChanged handler. A line can therefore subscribe to each of its children.
 */
using System.Collections.ObjectModel;
using IXTETOR.Data.Orders;
using IXTETOR.db;
using static IXTETOR.DAL.TaxDynamic;
using System.Windows.Input;
using Pelviria.WPF.Framework.ViewModels;
using EventHandler = System.EventHandler;


namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails
{
    public interface IPurchaseDetail
    {
        event EventHandler OnLineItemPriceChanged;
        event EventHandler OnHasChanges;

        int Id { get; set; }
        string OurSku { get; set; }
        string SupplierSku { get; set; }
        string Description { get; set; }
        int Qty { get; set; }
        TaxRate SelectedVatRate { get; set; }
        decimal PriceEach { get; set; }
        decimal LineTotal { get; set; }
        string Comments { get; set; }
        int SortOrder { get; set; }
        int ReceivedQty { get; set; }
        int ReceivedQtyDelta { get; set; }

        ICommand EditCommentsCommand { get; }

        int QtyOutstanding { get; set; }
        bool HasChanges { get; set; }
        bool IsReceived { get; set; }
        bool HasOrders { get; set; }

        ObservableCollection<IPurchaseDetailDetail> PurchaseDetailDetails { get; set; }


        void UpdateLIneTotal();
        bool HasBeenCommitedToModel();

        bool IsExpanded { get; set; }

        void OnQtyReceivedChanged(object sender, System.EventArgs e);
    }



    public interface IPurchaseDetailDetail
    {
        int OrderDetailsId { get; set; }
        int OrderNo { get; set; }
        string OrderComments { get; set; }
        int QtyRequired { get; set; }
        int QtyReceived { get; set; }
        int CustomerId { get; set; }
        string CustomerName { get; set; }
        int QtyReceivedDelta { get; set; }

        event EventHandler OnQtyReceivedChanged;
    }

    public interface IPurchaseDetailFactory
    {
        /// <summary>
        /// Builds a line from a read order detail. The VAT rate, both prices, the allocatable flag
        /// and the tax calculation mode are passed in as separate values.
        /// </summary>
        IPurchaseDetail GetPurchaseDetail(OrderDetailRead orderDetail, bool allocatable, TaxRateWithFormattedDescription vat, decimal priceEach, decimal lineTotal, int taxCalculationMode);
    }
}
