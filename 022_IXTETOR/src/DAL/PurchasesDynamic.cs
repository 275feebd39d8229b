/*
 * Reads and writes purchases through the inherited context. Most calls build relative
 * service-operation URIs and read back a single string or number, while creates and updates go
 * through entity sets and SaveChanges. Bulk writes serialise their DTOs to JSON, compress the text
 * and URL-encode it into a quoted query parameter. AddOrderLineItemsToPurchases and
 * GetPurchaseDetailsDto also decompress the reply before deserialising it, whereas
 * UpdatePurchaseDetails deserialises its reply as received. The compressor must come through the
 * constructor, because the base Compress and Decompress throw without it.
 */
using IXTETOR.Data;
using IXTETOR.Data.Orders;
using IXTETOR.Data.Purchases;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Script.Serialization;
using PurchaseStatus = Pelviria.Shared.Purchases.PurchaseStatus;

namespace IXTETOR.DAL
{
    public class PurchasesDynamic : DalBase, IPurchasesDynamic
    {
        /// <summary>
        /// The parameterless base constructor runs implicitly here, so each instance connects with
        /// its own no-tracking context. This constructor also supplies the compressor that Compress
        /// and Decompress require.
        /// </summary>
        public PurchasesDynamic(classes.Compression.IStringCompressor stringCompressor)
        {
            this.StringCompressor = stringCompressor;
        }

        public List<PurchaseDetailsUpdatedDto> UpdatePurchaseDetails(PurchaseDetailsWriteDto purchaseDto)
        {
            try
            {
                // The whole DTO travels as one query-string value, so it is first turned into JSON
                // text and then compressed.
                var serialisedPurchaseDetailsToUpdate = Helpers.SerialiseToJson(purchaseDto);

                var serialisedPurchaseDetailsToUpdateCompressed = Compress(serialisedPurchaseDetailsToUpdate);

                // UrlEncode escapes characters such as '&', '+' or '=' that would otherwise split
                // or alter the query string, and the single quotes mark the value as a string
                // literal for the service operation. SingleOrDefault takes the one returned string
                // and throws if more than one comes back. This reply does not pass through
                // Decompress.
                return Helpers.DeserialiseFromJson<List<PurchaseDetailsUpdatedDto>>(
                        Ctx.Execute<string>(new Uri(
                            $"Purchase_UpdatePurchaseDetails?serialisedPurchaseDetails=" +
                            "'" + HttpUtility.UrlEncode(serialisedPurchaseDetailsToUpdateCompressed) + "'",
                            UriKind.Relative)).SingleOrDefault());
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<OrderDetailsPurchaseBrowserDto> GetPurchasesByStatus(int orderDetailsId, PurchaseStatus purchaseStatus)
        {
            try
            {
                // The enum is cast to int, so the status travels as its numeric value in
                // purchaseStatusId.
                return Helpers.DeserialiseFromJson<List<OrderDetailsPurchaseBrowserDto>>(
                    
                        Ctx.Execute<string>(new Uri(
                            $"Purchase_GetPurchasesByStatus?orderDetailsId={orderDetailsId}&" +
                            $"purchaseStatusId={(int)purchaseStatus}",
                            UriKind.Relative)).SingleOrDefault());
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        public int GetQtyOnOrder(int orderDetailsId)
        {
            try
            {
                // If no row comes back, SingleOrDefault yields 0, so an empty reply reads as a
                // quantity of 0.
                return Ctx.Execute<int>(new Uri($"Purchase_GetQtyOnOrder?orderDetailsId={orderDetailsId}",
                    UriKind.Relative))
                    .SingleOrDefault();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        public void AddOrderLineItemToPurchases(int sku, int orderDetailsId, int qty)
        {
            try
            {
                // Execute sends the request at once and the returned response is ignored, so only
                // a thrown error signals failure.
                Ctx.Execute<string>(new Uri(
                    $"Purchase_AutoPurchaseOrderDetail?sku={sku}&orderDetailsId={orderDetailsId}&qty={qty}",
                    UriKind.Relative));
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public string PurchasingActionRequired(int sku, int orderDetailsId, int qty)
        {
            try
            {
                // Returns the service's single string reply, or null when it returns none.
                return Ctx.Execute<string>(new Uri(
                    $"Purchase_PurchasingActionRequired?sku={sku}&orderDetailsId={orderDetailsId}&qty={qty}",
                    UriKind.Relative)).SingleOrDefault();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<AutoPurchasesOrderDetailResultDto> AddOrderLineItemsToPurchases(
            List<AutoPurchasesOrderDetailDto> orderDetails)
        {
            try
            {

                var serialisedOrderDetails = Helpers.SerialiseToJson(orderDetails);

                var serialisedOrderDetailsCompressed = Compress(serialisedOrderDetails);

                // Uses the same encoding as UpdatePurchaseDetails, but here the reply is itself
                // compressed, so it is decompressed before being deserialised into results.
                return Helpers.DeserialiseFromJson<List<AutoPurchasesOrderDetailResultDto>> (
                Decompress(Ctx.Execute<string>(new Uri(
                            $"Purchase_AddOrderLineItemsToPurchases?orderDetails=" +
                            "'" + HttpUtility.UrlEncode(serialisedOrderDetailsCompressed) + "'",
                            UriKind.Relative)).SingleOrDefault()));
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<PurchaseDetailReadDto> GetPurchaseDetailsDto(int purchaseId)
        {
            try
            {
                var serialisedPurchaseDetails = Ctx.Execute<string>(new Uri(
                        $"Purchase_GetPurchaseDetailsDto?purchaseId={purchaseId}",
                        UriKind.Relative))
                    .SingleOrDefault();

                // The service returns compressed JSON, so Decompress runs before deserialising.
                return Helpers.DeserialiseFromJson<List<PurchaseDetailReadDto>> (Decompress(serialisedPurchaseDetails));
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int CreatePurchaseForReconciliationFees(string comments, int supplierId, int purchaseTypeId, DateTime feesDate, decimal tax)
        {
            try
            {
                // Fees are recorded as a purchase that is already paid and received. Every date
                // except DateCreated is the fees date, DateCreated is the local clock time, and
                // the status is set to Received.
                var purchase = new Purchase
                {
                    Comments = comments,
                    SupplierId = supplierId,
                    DateInvoiced = feesDate,
                    DateOrdered = feesDate,
                    DatePaid = feesDate,
                    DateCreated = DateTime.Now,
                    DateReceived = feesDate,
                    PurchaseTypeId = purchaseTypeId,
                    Paid = true,
                    PaymentTermsId = 1,
                    UserId = -1,
                    PurchaseStatusId = (int)PurchaseStatus.Received,
                    Tax = tax
                };

                // The new entity is added to the Purchases set, and its id is read only after
                // SaveChanges has sent the insert.
                Ctx.AddToPurchases(purchase);

                Ctx.SaveChanges();

                return purchase.PurchaseId;

            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int AddPurchaseDetailToPurchase(int purchaseId, int sku, string comments, int taxId, decimal taxRate, decimal netAmount)
        {
            try
            {
                // Each fee line is a single item. Qty is 1, so PriceEach carries the whole net
                // amount; the decimal rate is converted to double for VatRate, and the numeric sku
                // is stored as text in OurSku.
                var purchaseDetail = new PurchaseDetail
                {
                    PurchaseId = purchaseId,
                    Description = comments,
                    Qty = 1,
                    VatId = taxId,
                    VatRate = Convert.ToDouble(taxRate),
                    PriceEach = netAmount,
                    OurSku = sku.ToString()
                };

                Ctx.AddToPurchaseDetails(purchaseDetail);

                Ctx.SaveChanges();

                return purchaseDetail.PurchaseDetailsId;
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public Purchase GetPurchase(int purchaseId)
        {
            try
            {
                // Returns null when no purchase has this id.
                return
                    Ctx.Purchases
                        .Where(x => x.PurchaseId == purchaseId)
                        .FirstOrDefault();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public PurchaseDetail GetPurchaseDetail(int purchaseId)
        {
            try
            {
                // Returns only the first detail row for this purchase id, or null if there is
                // none. GetPurchaseDetails returns all of them.
                return
                    Ctx.PurchaseDetails
                        .Where(x => x.PurchaseId == purchaseId)
                        .FirstOrDefault();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void UpdatePurchase(Purchase purchase)
        {
            try
            {
                // AttachTo throws for an entity the context already tracks, so detaching first
                // lets the attach succeed. UpdateObject then marks the entity modified, so
                // SaveChanges sends its values.
                Ctx.Detach(purchase);

                Ctx.AttachTo("Purchases", purchase);

                Ctx.UpdateObject(purchase);

                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void UpdatePurchaseDetail(PurchaseDetail purchaseDetail)
        {
            try
            {
                // Follows the same detach, attach and mark-modified sequence as UpdatePurchase,
                // against the PurchaseDetails set.
                Ctx.Detach(purchaseDetail);

                Ctx.AttachTo("PurchaseDetails", purchaseDetail);

                Ctx.UpdateObject(purchaseDetail);

                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public decimal Deposit(int purchaseNo)
        {
            try
            {
                // Only the filter is sent to the service; ToList brings the matching payments back
                // and the sum is worked out in memory. Each row counts MoneyOut minus MoneyIn,
                // with nulls as 0. For example, MoneyIn 50 with no MoneyOut gives -50, and
                // MoneyOut 200 with no MoneyIn gives 200, for a total of 150. No matching rows
                // gives 0.
                return
                    Ctx.Payments
                        .Where(x => x.OurRef == purchaseNo && x.PaymentTypeId == (int)Payments.PaymentType.Purchase)
                        .ToList()
                        .Select(
                            d => d.MoneyIn.GetValueOrDefault(0) * -1 + d.MoneyOut.GetValueOrDefault(0))
                        .Sum();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<PurchaseDetail> GetPurchaseDetails(int purchaseId)
        {
            try
            {
                // Returns an empty list when the purchase has no detail rows.
                return
                    Ctx.PurchaseDetails
                    .Where(x => x.PurchaseId == purchaseId)
                    .ToList();
            }
            //C# exceptions are cryptic - translate them to human readable format for the GUI
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
