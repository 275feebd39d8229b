using System.Linq;
using System.Xml.Linq;

namespace RenvaTra.ReportEngine
{
	public partial class SalesByProductCategory
	{
		/// <summary>
		/// One row per product line of the orders dated in the range, with the product's category and
		/// subcategory, whether the order used trade margins, and the line's prices and quantity.
		/// </summary>
		private XElement ReportData
		{
			get
			{
				using (var context = new PelviriaEntities())
				{
					var lines = context.OrderDetails
						.Where(od => od.Order.DateOrdered >= StartDate && od.Order.DateOrdered <= EndDate && od.Sku != null)
						.Select(od => new
						{
							Category = od.Product.ProductCategory.Description,
							Subcategory = od.Product.ProductSubcategory.Description,
							Sku = od.Sku.Value,
							od.Product.Description,
							od.Order.UseTradeMargins,
							od.UnitPrice,
							od.BuyPrice,
							od.Qty
						}).ToList();

					return new XElement(typeof(Report).Name,
						from l in lines
						select new XElement(pn(() => Body.Group.SubGroup.Row),
							new XElement(pn(() => ProductCategory), l.Category),
							new XElement(pn(() => ProductSubcategory), l.Subcategory),
							new XElement(pn(() => Body.Group.SubGroup.Row.ProductSKU), l.Sku),
							new XElement(pn(() => Body.Group.SubGroup.Row.ProductDescription), l.Description),
							new XElement(pn(() => Order.UseTradeMargins), l.UseTradeMargins),
							new XElement(pn(() => OrderDetail.UnitPrice), l.UnitPrice ?? 0),
							new XElement(pn(() => OrderDetail.BuyPrice), l.BuyPrice ?? 0),
							new XElement(pn(() => OrderDetail.Qty), (int)(l.Qty ?? 0))));
				}
			}
		}
	}
}
