/*
 * Data carriers for reading order lines. A wrapper holds the list of lines. Each line has pricing,
 * stock, status and assembly fields, plus its own list of id, quantity and name entries for
 * per-state quantities.
 */
using System.Collections.Generic;

namespace IXTETOR.Data.Orders
{
    public class OrderDetailsReadDto
    {
        public List<OrderDetailRead> OrderDetails { get; set; }
    }


    public class OrderDetailRead
    {
        public int Id { get; set; }
        /// <summary>
        /// Null when the line has no value here. Otherwise it holds an id of the same kind as Id.
        /// </summary>
        public int? ParentOrderDetailsId  { get; set; }
        public int Sku { get; set; }
        public int? AssemblyId { get; set; }
        public string Description { get; set; }
        public string Manufacturer { get; set; }
        public int Qty { get; set; }
        public int BaseQty { get; set; }
        public string Allocated { get; set; }
        public bool Allocatable { get; set; }
        public string StockLevel { get; set; }
        public int TaxRateId { get; set; }
        public decimal CostPrice { get; set; }
        /// <summary>
        /// The margins are doubles while the prices are decimals, so margin values do not use
        /// decimal's exact arithmetic.
        /// </summary>
        public double TradeMargin { get; set; }
        public double RetailMargin { get; set; }
        public decimal PriceEach { get; set; }
        public decimal LineTotal { get; set; }
        public int SelectedOrderDetailStatusId { get; set; }
        public string Comments { get; set; }
        public string SerialNumber { get; set; }
        public int SortOrder { get; set; }
        public bool IsRootItem { get; set; }
        public bool IsAssembly { get; set; }
        public bool AutoPurchase { get; set; }

        /// <summary>
        /// No constructor creates this list, unlike on the write side, so it stays null until
        /// whoever fills the DTO assigns it.
        /// </summary>
        public List<OrderDetailStateQty> StateQtyCollection { get; set; }
        public bool Discontinued { get; set; }
    }

    public class OrderDetailStateQty
    {
        public int Id { get; set; }
        public int Qty { get; set; }
        public string Name { get; set; }
    }


}
