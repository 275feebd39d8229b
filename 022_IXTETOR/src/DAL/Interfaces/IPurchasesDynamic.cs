/*
 * Declares the purchase data-access contract: creating purchases for reconciliation fees, adding
 * and updating purchase lines, reading purchases and their details as entities or DTOs, and
 * linking order line items to purchases. PurchaseStatus is brought in from a shared namespace
 * through an alias.
 */
using System.Collections.Generic;
using IXTETOR.Data.Orders;
using IXTETOR.Data.Purchases;
using IXTETOR.db;
using PurchaseStatus = Pelviria.Shared.Purchases.PurchaseStatus;

namespace IXTETOR.DAL.Interfaces
{
    public interface IPurchasesDynamic
    {
        int CreatePurchaseForReconciliationFees(string comments, int supplierId, int purchaseTypeId, System.DateTime feesDate, decimal tax);
        int AddPurchaseDetailToPurchase(int purchaseId, int sku, string comments, int taxId, decimal taxRate, decimal netAmount);
        Purchase GetPurchase(int purchaseId);
        PurchaseDetail GetPurchaseDetail(int purchaseId);
        void UpdatePurchase(Purchase purchase);
        void UpdatePurchaseDetail(PurchaseDetail purchaseDetail);
        decimal Deposit(int purchaseNo);
        List<PurchaseDetail> GetPurchaseDetails(int purchaseId);
        List<PurchaseDetailReadDto> GetPurchaseDetailsDto(int purchaseId);
        /// <summary>
        /// Batch form of AddOrderLineItemToPurchases; it takes a list of order details and returns
        /// a list of results.
        /// </summary>
        List<AutoPurchasesOrderDetailResultDto> AddOrderLineItemsToPurchases(List<AutoPurchasesOrderDetailDto> orderDetails);
        /// <summary>
        /// Takes the same SKU, order line id and quantity as AddOrderLineItemToPurchases but
        /// returns a string.
        /// </summary>
        string PurchasingActionRequired(int sku, int orderDetailsId, int qty);
        void AddOrderLineItemToPurchases(int sku, int orderDetailsId, int qty);
        List<PurchaseDetailsUpdatedDto> UpdatePurchaseDetails(PurchaseDetailsWriteDto purchaseDto);
        List<OrderDetailsPurchaseBrowserDto> GetPurchasesByStatus(int orderDetailsId, PurchaseStatus purchaseStatus);
        int GetQtyOnOrder(int orderDetailsId);
    }
}
