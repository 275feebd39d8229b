/*
 * Loads and saves the line items of an order, mapping between `OrderDetail` entities,
 * `OrderDetailData` projections and rows of a `DataTable` edited elsewhere. `ListView` reads the
 * lines of one order, while the `DataTable` overload of `Update` replays each pending row change
 * through `Add`, `Delete` or the entity overload of `Update`. Methods that accept an optional
 * context create a tracking one when none is given. Every method except `HasChanges` rethrows
 * failures through `Exceptions.TranslatedException`.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using IXTETOR.db;

namespace IXTETOR
{
	public static partial class Orders
	{
		public static partial class OrderDetails
		{
			/// <summary>
			/// Projects the lines of one order into `OrderDetailData`, pulling description,
			/// manufacturer, stock level and allocatable flag from the linked product and the code
			/// from the linked tax rate.
			/// </summary>
			public static List<OrderDetailData> ListView(int orderNo, PelviriaEntities ctx = null)
			{
				try
				{
					if(ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
					// Nullable columns fall back to defaults in the projection: a line with no
					// quantity reads as 0 and one with no status as -1. Sorting happens after
					// projection, on `SortOrder`.
					return ctx.OrderDetails.Where(o => o.OrderNo == orderNo).Select(o => new OrderDetailData
					{
						ElementId = o.OrderDetailsId,
						StockCode = o.Sku ?? 0,
						Quantity = o.Qty ?? 0,
						OrderNo = o.OrderNo ?? 0,
						UnitPrice = o.UnitPrice ?? 0,
						Comments = o.Comments,
						BuyPrice = o.BuyPrice ?? 0,
						StatusId = o.StatusId ?? -1,
						ElementDescription = o.Product.Description,
						Manufacturer = o.Product.Manufacturer.Name,
						Spare = o.Spare,
						StockLevel = o.Product.StockLevel ?? 0,
						TaxRate = o.TaxRate ?? 0,
						TaxId = o.TaxId ?? 0,
						TaxCode = o.TaxRates.Code,
						Allocatable = o.Product.Allocatable ?? false,
						ParentId = o.ParentId ?? 0,
						ExtParentId = o.ExtParentId ?? 0,
						ExtOrderDetailsId = o.ExtOrderDetailsId ?? 0,
						SortOrder = o.SortOrder
					}).OrderBy(x => x.SortOrder).ToList();
				}
				catch(Exception ex)
				{
					throw Exceptions.TranslatedException(ex);
				}
			}

			/// <summary>
			/// A null table gives false, as does a table whose `GetChanges` finds no added,
			/// modified or deleted rows.
			/// </summary>
			public static bool HasChanges(System.Data.DataTable dt)
			{
				return dt?.GetChanges() != null;
			}

			/// <summary>
			/// The generated key is read back from the entity, which `SaveChanges` fills in after
			/// the insert.
			/// </summary>
			public static int Add(OrderDetail orderDetail, PelviriaEntities ctx = null)
			{
				try
				{
					if(ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
					ctx.AddToOrderDetails(orderDetail);
					ctx.SaveChanges();
					return orderDetail.OrderDetailsId;
				}
				catch(Exception ex) { throw Exceptions.TranslatedException(ex); }
			}

			/// <summary>
			/// This overload has no default context, so the caller supplies the context that should
			/// persist the entity.
			/// </summary>
			public static void Update(OrderDetail orderDetail, PelviriaEntities ctx)
			{
				try
				{
					ctx.UpdateObject(orderDetail);
					ctx.SaveChanges();
				}
				catch(Exception ex) { throw Exceptions.TranslatedException(ex); }
			}

			/// <summary>
			/// Walks the table once and persists each row according to its `RowState`. Each added
			/// or modified row is saved as soon as it is reached.
			/// </summary>
			public static void Update(System.Data.DataTable dt, int orderNo, PelviriaEntities ctx = null)
			{
				try
				{
					if(ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
					foreach(System.Data.DataRow dr in dt.Rows)
					{
						// Unchanged rows are skipped, so only pending edits reach the database.
						if(dr.RowState == System.Data.DataRowState.Unchanged) continue;
						OrderDetailDataRow odd = null;
						var od = new OrderDetail();
						switch(dr.RowState)
						{
						// Columns holding `DBNull` are left unset on the new entity rather than
						// assigned null.
						case System.Data.DataRowState.Added:
							od.OrderNo = orderNo;
							if(!Helpers.IsDBNull(dr["BuyPrice"])) od.BuyPrice = Decimal.Parse(dr["BuyPrice"].ToString());
							if(!Helpers.IsDBNull(dr["Comments"])) od.Comments = (String)dr["Comments"];
							if(!Helpers.IsDBNull(dr["ExOrderDetailsId"])) od.ExtOrderDetailsId = (Int32)dr["ExOrderDetailsId"];
							if(!Helpers.IsDBNull(dr["ExParentId"])) od.ExtParentId = (Int32)dr["ExParentId"];
							od.LastModified = DateTime.Now;
							if(!Helpers.IsDBNull(dr["ParentId"])) od.ParentId = (Int32)dr["ParentId"];
							if(!Helpers.IsDBNull(dr["Quantity"])) od.Qty = int.Parse(dr["Quantity"].ToString());
							if(!Helpers.IsDBNull(dr["StockCode"])) od.Sku = (Int32)dr["StockCode"];
							if(!Helpers.IsDBNull(dr["Spare"])) od.Spare = (String)dr["Spare"];
							if(!Helpers.IsDBNull(dr["TaxId"])) od.TaxId = (Int32)dr["TaxId"];
							if(!Helpers.IsDBNull(dr["TaxRate"])) od.TaxRate = Convert.ToDouble(dr["TaxRate"]);
							if(!Helpers.IsDBNull(dr["UnitPrice"])) od.UnitPrice = Decimal.Parse(dr["UnitPrice"].ToString());
							if(!Helpers.IsDBNull(dr["StatusId"])) od.StatusId = (Int32)dr["StatusId"];
							if(!Helpers.IsDBNull(dr["SortOrder"])) od.SortOrder = (Int32)dr["SortOrder"];
							// `Add` is called without the shared context, and the new key is
							// written back into the row's `OrderDetailsId` column.
							dr[Helpers.PropName<int>(() => odd.OrderDetailsId)] = Add(od);
							break;
						case System.Data.DataRowState.Deleted:
							// A deleted row's current values cannot be read, so the key comes from
							// the original version.
							Delete((Int32)dr["OrderDetailsId", System.Data.DataRowVersion.Original], null);
							break;
						case System.Data.DataRowState.Modified:
							// Loads the existing entity through the shared context and then
							// overwrites every mapped field from the row.
							od = OrderDetail((Int32)dr["OrderDetailsId"], ctx);
							od.OrderNo = orderNo;
							if(!Helpers.IsDBNull(dr[Helpers.PropName<decimal?>(() => odd.BuyPrice)])) od.BuyPrice = Decimal.Parse(dr["BuyPrice"].ToString());
							else od.BuyPrice = null;
							// Unlike the nullable numeric fields, `Comments` and `Spare` become an
							// empty string rather than null when the cell is `DBNull`.
							od.Comments = !Helpers.IsDBNull(dr["Comments"]) ? dr["Comments"].ToString() : String.Empty;
							if(!Helpers.IsDBNull(dr["ExOrderDetailsId"])) od.ExtOrderDetailsId = (Int32?)dr["ExOrderDetailsId"];
							else od.ExtOrderDetailsId = null;
							if(!Helpers.IsDBNull(dr["ExParentId"])) od.ExtParentId = (Int32?)dr["ExParentId"];
							else od.ExtParentId = null;
							od.LastModified = DateTime.Now;
							if(!Helpers.IsDBNull(dr["ParentId"])) od.ParentId = (Int32?)dr["ParentId"];
							else od.ParentId = null;
							if(!Helpers.IsDBNull(dr["Quantity"])) od.Qty = (Int32?)dr["Quantity"];
							else od.Qty = null;
							if(!Helpers.IsDBNull(dr["StockCode"])) od.Sku = (Int32?)dr["StockCode"];
							else od.Sku = null;
							od.Spare = !Helpers.IsDBNull(dr["Spare"]) ? dr["Spare"].ToString() : String.Empty;
							if(!Helpers.IsDBNull(dr["TaxId"])) od.TaxId = (Int32?)dr["TaxId"];
							else od.TaxId = null;
							if(!Helpers.IsDBNull(dr["TaxRate"])) od.TaxRate = Convert.ToDouble(dr["TaxRate"]);
							else od.TaxRate = null;
							if(!Helpers.IsDBNull(dr["UnitPrice"])) od.UnitPrice = Decimal.Parse(dr["UnitPrice"].ToString());
							else od.UnitPrice = null;
							if(!Helpers.IsDBNull(dr["StatusId"])) od.StatusId = (Int32?)dr["StatusId"];
							else od.StatusId = null;
							if(!Helpers.IsDBNull(dr["SortOrder"])) od.SortOrder = (Int32?)dr["SortOrder"];
							else od.SortOrder = null;
							Update(od, ctx);
							break;
						// Detached rows, and any other state, are ignored.
						default:
							break;
						}
					}
				}
				catch(Exception ex) { throw Exceptions.TranslatedException(ex); }
			}
		}
	}
}
