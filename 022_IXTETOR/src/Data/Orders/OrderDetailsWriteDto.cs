/*
 * Data carriers for writing order lines. The outer object holds the order number and its list of
 * lines. Each line carries its fields, a deletion flag and a list of per-state quantities with
 * deltas.
 */
using System.Collections.Generic;

namespace IXTETOR.Data.Orders
{
    public class OrderDetailsWriteDto
    {
        /// <summary>
        /// The list starts empty rather than null, so lines can be added straight away.
        /// </summary>
        public OrderDetailsWriteDto()
        {
            OrderDetails = new List<OrderDetailsWrite>();
        }

        public int OrderNo { get; set; }
        
        public List<OrderDetailsWrite> OrderDetails { get; set; }
    }


    public class OrderDetailsWrite
    {
        public OrderDetailsWrite()
        {
            // StateQtys also starts empty, so a line with no state quantities carries an empty
            // list, not null.
            StateQtys = new List<OrderDetailsStateQtysWrite>();
        }

        public int Id { get; set; }
        public int Sku { get; set; }
        public int Qty { get; set; }
        public int TaxRateId { get; set; }
        public decimal CostPrice { get; set; }
        public decimal PriceEach { get; set; }
        public int SelectedOrderDetailStatusId { get; set; }
        public string Comments { get; set; }
        public string SerialNumber { get; set; }
        public int SortOrder { get; set; }
        public bool IsDeleted { get; set; }
        public int? AssemblyId { get; set; }
        public int? ParentOrderDetailsId { get; set; }
        public bool AutoPurchase { get; set; }
        public bool ReturnedItemsGoBackIntoStock { get; set; }

        public List<OrderDetailsStateQtysWrite> StateQtys { get; set; }
    }


    public class OrderDetailsStateQtysWrite
    {
        public int TypeId { get; set; }
        public int Qty { get; set; }
        /// <summary>
        /// Qty and QtyDelta are stored side by side, so each entry carries two quantities.
        /// </summary>
        public int QtyDelta { get; set; }
    }
}
