/*
 * Contract for order data. It covers creating orders and order details, reading and updating them,
 * status and quote checks, and batch updates of order details through DTOs. It also covers product
 * and assembly version lookups, stock reallocation, deposits, last-modified times, and internal
 * notes with their email recipients.
 */
using IXTETOR.Data;
using IXTETOR.Data.Orders;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using static IXTETOR.DAL.OrdersDynamic;


namespace IXTETOR.DAL.Interfaces
{
    public interface IOrdersDynamic
    {
        /// <summary>
        /// Creates an order for reconciliation interest, with its net, tax and gross totals and the
        /// interest date passed separately.
        /// </summary>
        int CreateOrderForReconciliationInterest(string comments, int customerId, int orderTypeId, decimal netTotal, decimal taxTotal, decimal grossTotal, DateTime interestDate);

        int AddOrderDetailToOrder(int sku, int orderNumber, int qty, decimal sellPrice, decimal costPrice, int taxId, decimal taxRate, int statusId, string comments);

        Order GetOrder(int orderNumber);
        OrderDetail GetOrderDetail(int orderNumber);
        void UpdateOrder(Order order);
        void UpdateOrderDetail(OrderDetail orderDetail);

        decimal Deposit(int orderNo);

        List<SummaryData> OrderDetailsSummary(int orderNo);

        List<OrderDetailRead> GetProductHierarchyBySku(int sku, int? defaultAssemblyId);

        List<OrderDetailStatus> GetOrderDetailStatuses();

        bool IsActive(int orderStatusId);
        bool IsQuote(int orderStatusId);

        /// <summary>
        /// Supplies temporary ids for order details that are not yet saved. UpdateOrderDetails
        /// takes a whole batch of changes in one DTO and returns a list of updated-detail DTOs.
        /// </summary>
        int GetNextTemporaryOrderDetailsId();
        List<OrderDetailsUpdatedDto> UpdateOrderDetails(OrderDetailsWriteDto orderDetailsWriteDto);

        List<OrderDetail> GetOrderDetails(int orderNumber);

        List<OrderDetailRead> GetOrderDetailsDtoByOrderNo(int orderNo);

        /// <summary>
        /// Checks for, and lists, the orders that use one version of an assembly, identified by sku
        /// and version number.
        /// </summary>
        bool IsAssemblyVersionUseOnAnyOrders(int sku, int assemblyVersionNo);
        List<int> OrderNumbersAssemblyVersionUsedOn(int sku, int assemblyVersionNo);
        List<OrderPickerByAssemblyVersionDto> GetOrderPickerByAssemblyVersionDto(int assemblyId);

        int GetOrderStatusTypeId(int orderStatusId);
        List<OrderStatus> GetOrderStatuses();

        DateTime? LastModified(int orderNo);

        Order CreateNewPosOrder();


        int Add(Order order);

        void Update(Order order);

        bool IsActiveOrQuote(int orderStatusId);

        ReallocatorOrderItemsDto GetReallocatorOrderItemsDto(int sku);

        void DeleteAllocations(int sku, Dictionary<int, int> orderItemsDict);

        void AddInternalNote(int orderNo, string note);

        List<Data.Users.EmailRecipientDto> InternalNoteRecipientList(int orderNo);
    }
}
