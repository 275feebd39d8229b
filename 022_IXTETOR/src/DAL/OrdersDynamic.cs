/*
 * Reads and writes orders, order lines, order statuses and sale payments for the rest of the
 * program through Ctx. Two kinds of call are used: queries and saves on Ctx's entity sets, and
 * named service operations invoked by relative URI through Ctx.Execute, whose parameters and
 * results travel as JSON text that is sometimes compressed. Every method except the constructor
 * wraps its work in the same try/catch, so callers only ever receive
 * Exceptions.TranslatedException. A per-instance map from status id to status type id is loaded on
 * first use and then answers the IsQuote, IsActive and IsActiveOrQuote checks.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using IXTETOR.db;
using IXTETOR.Data.Orders;
using IXTETOR.Data.Users;
using System.Web;
using IXTETOR.DAL.Interfaces;
using IXTETOR.classes.Compression;
using IXTETOR.Data.Users;
using static IXTETOR.Config.Finance;

namespace IXTETOR.DAL
{
    /// <summary>
    /// Order data access built on DalBase. One instance holds one status-type map, so two instances
    /// can hold different snapshots of the status table.
    /// </summary>
    public class OrdersDynamic : DalBase, IOrdersDynamic
    {
        /// <summary>
        /// Maps OrderStatusId to OrderStatusTypeId. It stays null until the first status check and
        /// is never refreshed afterwards, so status rows added later are unknown to this instance.
        /// </summary>
        private Dictionary<int, int> _orderStatusTypeCache;

        /// <summary>
        /// The compressor is stored for GetOrderPickerByAssemblyVersionDto, which decompresses its
        /// result through it directly.
        /// </summary>
        public OrdersDynamic(IStringCompressor stringCompressor)
        {
            StringCompressor = stringCompressor;
        }

        /// <summary>
        /// Sends the whole order to the Order_UpdateOrder operation in one request, instead of
        /// saving it through the entity sets.
        /// </summary>
        public void Update(Order order)
        {
            try
            {
                var serialisedOrder = Helpers.SerialiseToJson(order);
                var compressedOrder = Compress(serialisedOrder);
                // The compressed JSON is URL-encoded so reserved characters survive the query
                // string. The single quotes pass it as a string literal parameter.
                Ctx.Execute<string>(
                    new Uri("Order_UpdateOrder?serialisedOrder='" + HttpUtility.UrlEncode(compressedOrder) + "'",
                            UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public int Add(Order order)
        {
            try
            {
                // Comments are passed through StripControlChars before the order is queued for
                // insert.
                order.Comments = order.Comments.StripControlChars();
                Ctx.AddToOrders(order);
                Ctx.SaveChanges();
                // OrderNo is read only after SaveChanges, so the number assigned on save is what
                // the caller gets.
                return order.OrderNo;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public DateTime? LastModified(int orderNo)
        {
            try
            {
                // Returns null both when no order matches and when the order has no LastModified
                // value.
                return Ctx.Orders.Where(x => x.OrderNo == orderNo).ToList().FirstOrDefault()?.LastModified;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public Order CreateNewPosOrder()
        {
            try
            {
                // SingleOrDefault returns null if the operation yields no order and throws if it
                // yields more than one.
                return Ctx.Execute<Order>(new Uri("Order_CreateNewPosOrder", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public List<OrderStatus> GetOrderStatuses()
        {
            try
            {
                return Ctx.OrderStatuses.ToList();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public int GetOrderStatusTypeId(int orderStatusId)
        {
            try
            {
                // An unknown id yields no row, so reading OrderStatusTypeId throws a null
                // reference. That exception goes through the same translation.
                return
                    Ctx.OrderStatuses.Where(o => o.OrderStatusId == orderStatusId)
                       .Select(o => new { o.OrderStatusTypeId })
                       .FirstOrDefault()
                       .OrderStatusTypeId;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public List<OrderPickerByAssemblyVersionDto> GetOrderPickerByAssemblyVersionDto(int assemblyId)
        {
            try
            {
                var serialisedDto =
                    Ctx.Execute<string>(
                        new Uri(string.Format("Order_GetOrderPickerByAssemblyVersionDto?assemblyId={0}", assemblyId),
                                UriKind.Relative)).SingleOrDefault();

                // The reply arrives compressed and is decompressed before JSON deserialisation
                // into the picker list.
                return Helpers.DeserialiseFromJson<List<OrderPickerByAssemblyVersionDto>>(
                        StringCompressor.DecompressString(serialisedDto));
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public List<OrderDetailsUpdatedDto> UpdateOrderDetails(OrderDetailsWriteDto orderDetailsWriteDto)
        {
            try
            {
                var serialisedWriteDto = Helpers.SerialiseToJson(orderDetailsWriteDto);
                var compressedWriteDto = Compress(serialisedWriteDto);

                // The request is compressed, but the reply is deserialised as returned, with no
                // decompression step.
                var serialisedUpdateDto =
                    Ctx.Execute<string>(
                        new Uri("Order_UpdateOrderDetails?serialisedOrderDetails='" +
                                HttpUtility.UrlEncode(compressedWriteDto) + "'", UriKind.Relative)).SingleOrDefault();
                var updateDto = Helpers.DeserialiseFromJson<List<OrderDetailsUpdatedDto>>(serialisedUpdateDto);

                return updateDto;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public int GetNextTemporaryOrderDetailsId()
        {
            try
            {
                // SingleOrDefault gives 0 if the operation returns no value.
                return Ctx.Execute<int>(new Uri("Order_GetNextTemporaryOrderDetailsId", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }

        }

        private void InitialiseOrderStatusTypeCache()
        {
            try
            {
                // The map is filled before it is stored. If the query fails, nothing is stored and
                // a later call loads it again.
                if (_orderStatusTypeCache == null)
                {
                    var cache = new Dictionary<int, int>();
                    // Dictionary.Add throws on a duplicate OrderStatusId. The exception then comes
                    // out before the map is stored, so no partial map is kept.
                    Ctx.OrderStatuses.ToList().ForEach(x => cache.Add(x.OrderStatusId, x.OrderStatusTypeId));
                    _orderStatusTypeCache = cache;
                }
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public bool IsQuote(int orderStatusId)
        {
            try
            {
                InitialiseOrderStatusTypeCache();
                // An id missing from the map gives false rather than an error. For example, if
                // status 5 has type 1, IsQuote(5) is true and IsActive(5) is false.
                return _orderStatusTypeCache.Any(x => x.Key == orderStatusId && x.Value == (int)StatusTypes.Quote);
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public bool IsActive(int orderStatusId)
        {
            try
            {
                InitialiseOrderStatusTypeCache();

                // Compares against StatusTypes.Active, the enum declared at the end of this class,
                // cast to int.
                return _orderStatusTypeCache.Any(x => x.Key == orderStatusId && x.Value == (int)StatusTypes.Active);
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public bool IsActiveOrQuote(int orderStatusId)
        {
            try
            {
                InitialiseOrderStatusTypeCache();
                // Accepts either type in one pass. If status 5 has type 1, the result is true; if
                // it has type 3 or 4, or is absent, the result is false.
                return
                    _orderStatusTypeCache.Any(
                        x =>
                        x.Key == orderStatusId &&
                        (x.Value == (int)StatusTypes.Active || x.Value == (int)StatusTypes.Quote));
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public ReallocatorOrderItemsDto GetReallocatorOrderItemsDto(int sku)
        {
            try
            {
                // Only the sku goes in the query string; everything else about the reallocator
                // data comes back in the compressed reply.
                var serialisedDto =
                    Ctx.Execute<string>(
                        new Uri(string.Format("Order_GetReallocatorOrderItemsDto?sku={0}", sku), UriKind.Relative)).SingleOrDefault();

                // Unlike GetOrderPickerByAssemblyVersionDto, this goes through Decompress rather
                // than calling StringCompressor directly.
                return Helpers.DeserialiseFromJson<ReallocatorOrderItemsDto>(Decompress(serialisedDto));
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public void DeleteAllocations(int sku, Dictionary<int, int> orderItemsDict)
        {
            try
            {
                // The dictionary is sent as JSON in the same compressed, URL-encoded, quoted form
                // as Update. The sku is sent as a plain number.
                var serialisedAllocationData = Helpers.SerialiseToJson(orderItemsDict);
                var compressedAllocationData = Compress(serialisedAllocationData);

                Ctx.Execute<string>(
                    new Uri("Order_DeleteAllocations" + string.Format("?sku={0}", sku) + "&serialisedAllocationData='" + HttpUtility.UrlEncode(compressedAllocationData) + "'",
                            UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public List<OrderDetailStatus> GetOrderDetailStatuses()
        {
            try
            {
                // Sorted by ItemOrder, so callers get the statuses in display sequence rather than
                // by id.
                return Ctx.OrderDetailStatus.OrderBy(x => x.ItemOrder).ToList();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public List<OrderDetailRead> GetProductHierarchyBySku(int sku, int? defaultAssemblyId)
        {
            try
            {
                // With sku 42 and a null defaultAssemblyId, string.Format writes an empty value,
                // giving "sku=42&defaultAssemblyId=".
                var serialisedDto =
                    Ctx.Execute<string>(
                        new Uri(
                            "Order_GetProductHierarchyBySku?" +
                            string.Format("sku={0}&defaultAssemblyId={1}", sku, defaultAssemblyId),
                            UriKind.Relative)).SingleOrDefault();

                // The reply is not decompressed. Only the OrderDetails list of the returned DTO is
                // handed back.
                return
                    Helpers.DeserialiseFromJson<OrderDetailsReadDto>(serialisedDto)
                           .OrderDetails;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }


        public List<OrderDetailRead> GetOrderDetailsDtoByOrderNo(int orderNo)
        {

            try
            {
                var serialisedDto =
                    Ctx.Execute<string>(
                        new Uri(string.Format("Order_GetOrderDetailsDtoByOrderNo?orderNo={0}", orderNo),
                                UriKind.Relative)).SingleOrDefault();

                // Same DTO type as GetProductHierarchyBySku, but this reply is decompressed first.
                return Helpers.DeserialiseFromJson<OrderDetailsReadDto>(Decompress(serialisedDto)).OrderDetails;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public bool IsAssemblyVersionUseOnAnyOrders(int sku, int assemblyVersionNo)
        {

            try
            {
                // The filter reaches the version number through the Assembly navigation. All
                // matching lines are loaded by ToList before they are counted.
                return Ctx.OrderDetails.Where(x => x.Sku == sku && x.Assembly.VersionNumber == assemblyVersionNo)?.ToList().Count > 0;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public List<int> OrderNumbersAssemblyVersionUsedOn(int sku, int assemblyVersionNo)
        {
            try
            {
                // Lines with no OrderNo come back as 0. An order appears once per matching line,
                // so numbers can repeat.
                return Ctx.OrderDetails.Where(x => x.Sku == sku && x.Assembly.VersionNumber == assemblyVersionNo)?.ToList().Select(x => x.OrderNo ?? 0).ToList();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }


 
        public int CreateOrderForReconciliationInterest(string comments, int customerId, int orderTypeId, decimal netTotal,
                                                    decimal taxTotal, decimal grossTotal, DateTime interestDate)
        {
            try
            {
                // create order
                var order = new Order();
                // All four dates take interestDate, so the order reads as placed, ordered,
                // invoiced and paid on the same day.
                order.Comments = comments;
                order.CustomerId = customerId;
                order.DateInvoiced = interestDate;
                order.DateOrdered = interestDate;
                order.DatePaid = interestDate;
                order.DatePlaced = interestDate;
                order.NetTotal = netTotal;
                order.TaxTotal = taxTotal;
                order.GrossTotal = grossTotal;
                // The tax method is fixed here, while the net, tax and gross totals come from the
                // caller and are not recalculated.
                order.TaxCalculationMethod = (int)Enums.CalculationModes.TAX_PER_LINE_MARGIN_PER_LINE;
                order.Invoiced = true;
                order.OrderTypeId = orderTypeId;
                order.Paid = true;
                order.PaymentTermsId = 1;
                order.RaisedBy = -1;
                // Created already complete, invoiced and paid. Complete here comes from
                // SystemReservedStatuses below, not from StatusTypes.
                order.StatusId = (int)SystemReservedStatuses.Complete;


                Ctx.AddToOrders(order);

                Ctx.SaveChanges();

                // As in Add, the order number is read after SaveChanges.
                return order.OrderNo;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }

        }

        public int AddOrderDetailToOrder(int sku, int orderNumber, int qty, decimal sellPrice, decimal costPrice, int taxId,
                                     decimal taxRate, int statusId, string comments)
        {
            try
            {
                var orderDetail = new OrderDetail();
                // costPrice is stored as BuyPrice and sellPrice as UnitPrice. The order is not
                // looked up first; orderNumber is only copied onto the line.
                orderDetail.BuyPrice = costPrice;
                orderDetail.Comments = comments;
                orderDetail.OrderNo = orderNumber;
                orderDetail.Qty = qty;
                orderDetail.Sku = sku;
                orderDetail.StatusId = statusId;
                orderDetail.TaxId = taxId;
                // TaxRate is a double on the entity, so the decimal rate is converted and may lose
                // exact decimal precision.
                orderDetail.TaxRate = (double)taxRate;
                orderDetail.UnitPrice = sellPrice;

                Ctx.AddToOrderDetails(orderDetail);
                Ctx.SaveChanges();

                // Returns the line id, read after SaveChanges like the order numbers above.
                return orderDetail.OrderDetailsId;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public Order GetOrder(int orderNumber)
        {
            try
            {
                // Returns null when no order has this number.
                return Ctx.Orders.Where(x => x.OrderNo == orderNumber).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public List<OrderDetail> GetOrderDetails(int orderNumber)
        {
            try
            {
                // Lines come back in SortOrder sequence, the same order OrderDetailsSummary uses.
                return Ctx.OrderDetails.Where(x => x.OrderNo == orderNumber).OrderBy(x => x.SortOrder).ToList();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public OrderDetail GetOrderDetail(int orderNumber)
        {
            try
            {
                // No ordering is applied, so which of several lines comes back is left to the
                // store. Null is returned when the order has none.
                return Ctx.OrderDetails.Where(x => x.OrderNo == orderNumber).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        /// <summary>
        /// One priced row of OrderDetailsSummary, combining line fields, the product description,
        /// the tax code and calculated totals.
        /// </summary>
        public class SummaryData
        {
            public int OrderDetailsId { get; set; }
            public int? Sku { get; set; }
            public string Description { get; set; }
            public decimal IncVatPriceEach { get; set; }
            public decimal IncVatPrice { get; set; }
            public decimal ExVatPriceTotal { get; set; }
            public string Comments { get; set; }
            public float Quantity { get; set; }
            public string TaxCode { get; set; }
            public double? TaxRate { get; set; }
            public int? TaxId { get; set; }
            public int? SortOrder { get; set; }
        }

        /// <summary>
        /// Loads the order first, because its TaxCalculationMethod decides how every line's prices
        /// are totalled.
        /// </summary>
        public List<SummaryData> OrderDetailsSummary(int orderNo)
        {
            try
            {
                var order = GetOrder(orderNo);

                // All three price fields use the order's tax method, the line's unit price, the
                // line's tax rate and the sku. A null price, quantity or rate counts as 0;
                // Convert.ToDecimal of a null nullable also gives 0.
                var orderDetails  = (from od in Ctx.OrderDetails.Where(od => od.OrderNo == orderNo).OrderBy(od => od.SortOrder)
                                     select new SummaryData
                                     {
                                         OrderDetailsId = od.OrderDetailsId,
                                         Sku = od.Sku,
                                         Description = od.Product.Description,
                                         // VAT at order raised date for this line
                                         IncVatPriceEach =
                                         IXTETOR.Orders.TotaliseGrossPriceSingleLine((TaxcalculationModes)order.TaxCalculationMethod, od.UnitPrice ?? 0, 1, (decimal)(od.TaxRate ?? 0), od.Sku ?? 0),
                                         IncVatPrice = IXTETOR.Orders.TotaliseGrossPriceSingleLine((TaxcalculationModes)order.TaxCalculationMethod,
                                                                                Convert.ToDecimal(od.UnitPrice), 
                                                                                Convert.ToDecimal(od.Qty ?? 0.0f), 
                                                                                Convert.ToDecimal(od.TaxRate ?? 0.0), 
                                                                                od.Sku ?? 0),

                                         ExVatPriceTotal = Orders.TotaliseNetPriceSingleLine((TaxcalculationModes)order.TaxCalculationMethod,
                                                                                Convert.ToDecimal(od.UnitPrice), 
                                                                                Convert.ToDecimal(od.Qty ?? 0.0f), 
                                                                                Convert.ToDecimal(od.TaxRate ?? 0.0), 
                                                                                od.Sku ?? 0),
                                         Comments = od.Comments,
                                         Quantity = od.Qty ?? 0.0f,
                                         TaxCode = od.TaxRates.Code,
                                         TaxRate = od.TaxRate,
                                         TaxId = od.TaxId,
                                         SortOrder = od.SortOrder
                                     }).ToList();

                return orderDetails;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));

            }
        }

        public void AddInternalNote(int orderNo, string note)
        {
            try
            {
                // Change tracking is switched on around this read–modify–save and switched off
                // again afterwards.
                EnableChangeTracking();
                var order = GetOrder(orderNo);

                // The note goes after a newline. If PrivateComments is null, the result starts
                // with the newline, because null concatenates as empty.
                order.PrivateComments = order.PrivateComments + Environment.NewLine + note;

                // UpdateObject marks the order modified so SaveChanges sends the changed comments.
                Ctx.UpdateObject(order);
                Ctx.SaveChanges();

                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public List<EmailRecipientDto> InternalNoteRecipientList(int orderNo)
        {
            try
            {
                var serialisedDto =
                    Ctx.Execute<string>(
                        new Uri(string.Format("Order_InternalNoteRecipientList?orderNo={0}",orderNo), UriKind.Relative)).SingleOrDefault();

                // The reply is deserialised without decompression into the list of email
                // recipients.
                var recipientList = Helpers.DeserialiseFromJson<List<EmailRecipientDto>>(serialisedDto);

                return recipientList;
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public void UpdateOrder(Order order)
        {
            try
            {
                // Detaching first lets the passed instance be attached afresh to the Orders set,
                // whether or not Ctx already tracks it.
                Ctx.Detach(order);
                Ctx.AttachTo("Orders", order);
                // The entity is marked modified after attaching, so SaveChanges writes it as an
                // update rather than skipping it as unchanged.
                Ctx.UpdateObject(order);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public void UpdateOrderDetail(OrderDetail orderDetail)
        {
            try
            {
                // Same detach, attach, mark and save sequence as UpdateOrder, against the
                // OrderDetails set.
                Ctx.Detach(orderDetail);
                Ctx.AttachTo("OrderDetails", orderDetail);
                Ctx.UpdateObject(orderDetail);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        public decimal Deposit(int orderNo)
        {
            try
            {
                // Only sale payments whose OurRef equals the order number count. Each adds MoneyIn
                // minus MoneyOut, with null treated as 0; for example, in 100 and out 20 gives 80.
                // The sum runs in memory after ToList.
                return Ctx.Payments.Where(x => x.OurRef == orderNo).Where(x => x.PaymentTypeId == (int)Payments.PaymentType.Sale).ToList().Sum(
                    d => (d.MoneyIn ?? 0.0M) + ((d.MoneyOut ?? 0.0M) * -1));
            }
            catch (Exception ex)
            {
                throw (Exceptions.TranslatedException(ex));
            }
        }

        /// <summary>
        /// Values compared with OrderStatusTypeId in the status-type map.
        /// </summary>
        public enum StatusTypes
        {
            Quote = 1,
            Active = 2,
            Inactive = 3,
            Complete = 4
        }

        /// <summary>
        /// Fixed status ids. Complete is the status given to orders created by
        /// CreateOrderForReconciliationInterest.
        /// </summary>
        public enum SystemReservedStatuses
        {
            Delivery = 1,
            AwaitingParts = 2,
            Complete = 6,
            QuoteCompleted = 7,
            Cancelled = 9,
            InProgress = 10,
            NewOrder = 11,
            QuoteInProgress = 13
        }
    }
}
