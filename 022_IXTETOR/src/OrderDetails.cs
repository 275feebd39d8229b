/*
 * Reads and reprices an order's line items. ListSummary loads every line of one order in SortOrder
 * and works out, for each line, a gross price for one unit, a gross line total and a net line
 * total, all using the order's tax calculation mode. UpdateLineItemPrice sets one line's unit
 * price from a sell price that includes tax, then saves it through Update. Both methods create a
 * tracking context when none is passed in, and both rethrow any failure through
 * TranslatedException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using static IXTETOR.Config.Finance;
using IXTETOR.db;

namespace IXTETOR
{
	public static partial class Orders
	{
		public static partial class OrderDetails
		{
			#region Data Structures
			public class StatusData
			{
				public int StatusId { get; set; }

				public string Name { get; set; }
			}

			/// <summary>
			/// Mirrors a line item with every optional column nullable, while OrderDetailData
			/// carries the same kind of data with mostly non-nullable values.
			/// </summary>
			public class OrderDetailRow
			{
				public int OrderDetailsId { get; set; }
				public int? OrderNo { get; set; }
				public string Manufacturer { get; set; }
				public string ElementDescription { get; set; }
				public int? StockCode { get; set; }
				public int? Quantity { get; set; }
				public string Free { get; set; }
				public int? StockLevel { get; set; }
				public decimal? UnitPrice { get; set; }
				public decimal? BuyPrice { get; set; }
				public int StatusId { get; set; }
				public string Spare { get; set; }
				public string TaxCode { get; set; }
				public int? TaxId { get; set; }
				public decimal? TaxRate { get; set; }
				public string Comments { get; set; }
				public bool? Allocatable { get; set; }
				public int? ParentId { get; set; }
				public int? ExParentId { get; set; }
				public int? ExOrderDetailsId { get; set; }
				public int? SortOrder { get; set; }
			}

			public class OrderDetailData
			{
				public int ElementId { get; set; }
				public int StockCode { get; set; }
				public float Quantity { get; set; }
				public int OrderNo { get; set; }
				public decimal UnitPrice { get; set; }
				public string Comments { get; set; }
				public decimal BuyPrice { get; set; }
				public int StatusId { get; set; }
				public string ElementStatus { get; set; }
				public string ElementDescription { get; set; }
				public string Manufacturer { get; set; }
				public string Spare { get; set; }
				public int StockLevel { get; set; }
				public double TaxRate { get; set; }
				public int TaxId { get; set; }
				public string TaxCode { get; set; }
				public bool Allocatable { get; set; }
				public int ParentId { get; set; }
				public int ExtParentId { get; set; }
				public int ExtOrderDetailsId { get; set; }
				public int? SortOrder { get; set; }
			}

			/// <summary>
			/// The values are explicit and skip numbers, so any cast to or from int depends on
			/// these exact numbers.
			/// </summary>
			public enum OrderDetailStatuses
			{
				Picking    = 1,
				OnOrder    = 3,
				WaitingToGo = 4,
				Delivered  = 5,
				Purchasing = 6,
				Returned   = 7,
				Various    = 11
			}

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
			#endregion

			/// <summary>
			/// Returns an empty list when the order has no lines. A null UnitPrice, Qty, TaxRate or
			/// Sku is treated as 0 in every price calculation.
			/// </summary>
			public static List<SummaryData> ListSummary( int orderNo, PelviriaEntities ctx = null )
			{
				try
				{
					if( ctx == null ) ctx = RenvaTraConnector.ContextWithTracking();
					// The order is loaded only to read its TaxCalculationMethod, which is cast to
					// TaxcalculationModes for each of the three price calls.
					var order = Order( orderNo );
					return ctx.OrderDetails
						.Where( od => od.OrderNo == orderNo )
						.OrderBy( od => od.SortOrder )
						.Select
						(
							od => new SummaryData
							{
								OrderDetailsId = od.OrderDetailsId,
								Sku = od.Sku,
								Description = od.Product.Description,
								IncVatPriceEach = TotaliseGrossPriceSingleLine
												  (
													  (TaxcalculationModes)order.TaxCalculationMethod,
													  od.UnitPrice ?? 0,
													  1,
													  (decimal)(od.TaxRate ?? 0),
													  od.Sku ?? 0,
													  0,
													  0
												  ),
								IncVatPrice = TotaliseGrossPriceSingleLine
											  (
												  (TaxcalculationModes)order.TaxCalculationMethod,
												  od.UnitPrice ?? 0,
												  (decimal)(od.Qty ?? 0),
												  (decimal)(od.TaxRate ?? 0),
												  od.Sku ?? 0,
												  0,
												  0
											  ),
								ExVatPriceTotal = TotaliseNetPriceSingleLine
												  (
													  (TaxcalculationModes)order.TaxCalculationMethod,
													  od.UnitPrice ?? 0,
													  (decimal)(od.Qty ?? 0),
													  (decimal)(od.TaxRate ?? 0),
													  od.Sku ?? 0,
													  0,
													  0
												  ),
								Comments = od.Comments,
								Quantity = od.Qty ?? 0,
								TaxCode = od.TaxRates.Code,
								TaxRate = od.TaxRate,
								TaxId = od.TaxId,
								SortOrder = od.SortOrder
							}
						)
						.ToList();
				}
				catch( Exception exception ) { throw exception.TranslatedException(); }
			}

			/// <summary>
			/// Returns without saving if the line does not exist, or if a non-zero price is given
			/// and the line's product cannot be found.
			/// </summary>
			public static void UpdateLineItemPrice( int orderDetailsId, decimal sellPrice, PelviriaEntities ctx = null )
			{
				try
				{
					if( ctx == null ) ctx = RenvaTraConnector.ContextWithTracking();
					var od = OrderDetail( orderDetailsId, ctx );
					if( od == null ) return;

					// A zero sell price is stored directly, so no product lookup is needed and a
					// line with no product can still be zeroed.
					if( sellPrice == 0.0M )
						od.UnitPrice = 0.0M;
					else
					{
						// A missing Sku becomes -1 before the lookup, so a line without one can
						// reach the early return below when no product is found.
						var sku = od.Sku ?? -1;
						var product = Products.Product(sku);
						if (product == null) return;
						// A null or zero cost price is replaced by 0.01 before the adjustment is
						// computed.
						var buyPrice = product.CostPrice.HasValue && product.CostPrice != 0.0M ? product.CostPrice.Value : 0.01M;
						var taxRate = (decimal)(od.TaxRate ?? 0);
						// The adjusted value returned from sell price, buy price and tax rate
						// becomes the stored unit price, not sellPrice itself.
						od.UnitPrice = Maths.AdjustIncTaxPriceToAvoidRoundingWhenRepricingPosLineItem( sellPrice, buyPrice, taxRate );
					}

					Update( od, ctx );
				}
				catch( Exception exception ) { throw exception.TranslatedException(); }
			}
		}
	}
}
