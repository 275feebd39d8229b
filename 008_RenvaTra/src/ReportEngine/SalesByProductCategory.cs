/*
 * Builds an XML sales report for a date range, totalling quantity, ex-tax price and gross profit
 * by product category, then subcategory, then SKU, with each total also split into retail and
 * trade figures. The constructor stores the dates and calls ReportLoad. ReportLoad builds the
 * header from those dates, the body from the Row elements of ReportData, and the summary from the
 * finished body, then wraps all three under one root. The nested layout classes and table objects
 * are never filled with data. In this file they appear only inside lambdas passed to pn, whose
 * results are used as element and attribute names.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using IXTETOR;
using IXTETOR.db;
using static IXTETOR.Reports;

namespace RenvaTra.ReportEngine
{
	public partial class SalesByProductCategory : Report
	{
		/// <summary>
		/// These instances hold no data read here; each use in this file is inside a lambda passed
		/// to pn, to name a child looked up on a ReportData row.
		/// </summary>
		private readonly Order Order = new Order();
		private readonly OrderDetail OrderDetail = new OrderDetail();
		private readonly ProductCategory ProductCategory = new ProductCategory();
		private readonly ProductSubcategory ProductSubcategory = new ProductSubcategory();

		private readonly HeaderLayout Header = new HeaderLayout();
		private readonly BodyLayout Body = new BodyLayout();
		private readonly SummaryLayout Summary = new SummaryLayout();
		/// <summary>
		/// Set in the constructor and read only by ReportHeader; in this file they do not filter
		/// the rows taken from ReportData.
		/// </summary>
		private DateTime StartDate { get; set; }
		private DateTime EndDate { get; set; }

		public SalesByProductCategory(DateTime start_date, DateTime end_date)
		{
			// The dates must be assigned before ReportLoad runs, because ReportHeader reads them
			// during that call.
			ReportType = ReportTypeLookup.SalesByProductCategory;
			StartDate = start_date;
			EndDate = end_date;
			ReportXML = ReportLoad();
		}

		private class HeaderLayout
		{
			public DateTime StartDate;
			public DateTime EndDate;
			public DateTime PrintDate;
			public string CompanyName;
		}
		private XElement ReportHeader()
		{
			// Start and end dates are written day first with no time. The "/" in the format is the
			// current culture's date separator, so output can vary between machines. PrintDate
			// comes from the local clock at build time and includes seconds.
			return new XElement(
				pn(() => Header),
				new XElement(pn (() => Header.StartDate), StartDate.ToString("dd/MM/yyyy")),
				new XElement(pn (() => Header.EndDate), EndDate.ToString("dd/MM/yyyy")),
				new XElement(pn (() => Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")),
				new XElement(pn (() => Header.CompanyName), IXTETOR.Config.FullCompanyName())
			);
		}

		/// <summary>
		/// Group, SubGroup and Row carry the same nine measures, so the body repeats one set of
		/// totals at three levels of detail.
		/// </summary>
		private class BodyLayout
		{
			public GroupLayout Group = new GroupLayout();
			public class GroupLayout
			{
				public string GroupName;
				public int Quantity;
				public decimal ExTaxPrice;
				public int RetailQuantity;
				public decimal RetailExTaxPrice;
				public int TradeQuantity;
				public decimal TradeExTaxPrice;
				public decimal GrossProfit;
				public decimal RetailGrossProfit;
				public decimal TradeGrossProfit;

				public SubGroupLayout SubGroup = new SubGroupLayout();
				public class SubGroupLayout
				{
					public string SubGroupName;
					public int Quantity;
					public decimal ExTaxPrice;
					public int RetailQuantity;
					public decimal RetailExTaxPrice;
					public int TradeQuantity;
					public decimal TradeExTaxPrice;
					public decimal GrossProfit;
					public decimal RetailGrossProfit;
					public decimal TradeGrossProfit;

					public RowLayout Row = new RowLayout();
					/// <summary>
					/// ProductSKU is declared int here, but ReportBody reads, sorts and groups it
					/// as a string.
					/// </summary>
					public class RowLayout
					{
						public int ProductSKU;
						public string ProductDescription;
						public int Quantity;
						public decimal ExTaxPrice;
						public int RetailQuantity;
						public decimal RetailExTaxPrice;
						public int TradeQuantity;
						public decimal TradeExTaxPrice;
						public decimal GrossProfit;
						public decimal RetailGrossProfit;
						public decimal TradeGrossProfit;
					}
				}
			}
		}
		/// <summary>
		/// sum_field adds one child value over a group. When is_trade is null, it adds every row.
		/// Otherwise a row counts as trade only when UseTradeMargins is non-empty and parses as
		/// true, and only rows whose flag equals is_trade contribute. That element must exist on
		/// every row. Example: a row with Qty 3 flagged true and a row with Qty 2 and an empty flag
		/// give a total of 5, trade 3 and retail 2.
		/// </summary>
		private XElement ReportBody()
		{
			// Definitions of LINQ aggregate functions
			Func<IGrouping<string, XElement>, string, bool?, decimal?> sum_field = (IGrouping<string, XElement> g, string s, bool? is_trade) => is_trade == null ? g.Sum(x => (decimal)x.Element(s)) : g
				.Select(r => new { r, use_trade = !string.IsNullOrEmpty(r.Element(pn(() => Order.UseTradeMargins)).Value) && (bool)r.Element(pn(() => Order.UseTradeMargins)) })
				.Sum(a => a.use_trade == is_trade ? (decimal)a.r.Element(s) : 0.0m);

			// Applies the same three-way split as sum_field, but each row contributes
			// Maths.RoundedExTaxPrice of its UnitPrice and Qty. That value is computed per row and
			// then added, so anything done inside that call happens row by row. Qty is read as int
			// and widened to float; a missing or non-numeric Qty throws rather than counting as
			// zero.
			Func<IGrouping<string, XElement>, bool?, decimal?> sum_price = (IGrouping<string, XElement> g, bool? is_trade) => is_trade == null ? g.Sum(x => Maths.RoundedExTaxPrice((decimal)x.Element(pn(() => OrderDetail.UnitPrice)), (float)(int)x.Element(pn(() => OrderDetail.Qty)))) : g
				.Select(r => new { r, use_trade = !string.IsNullOrEmpty(r.Element(pn(() => Order.UseTradeMargins)).Value) && (bool)r.Element(pn(() => Order.UseTradeMargins)) })
				.Sum(a => a.use_trade == is_trade ? Maths.RoundedExTaxPrice((decimal)a.r.Element(pn(() => OrderDetail.UnitPrice)), (float)(int)a.r.Element(pn(() => OrderDetail.Qty))) : 0.0m);

			// Applies the same split to gross profit, computed per row from UnitPrice, BuyPrice
			// and Qty. Every row is either trade or retail, so for any group the retail and trade
			// results of these functions add up to the unfiltered one.
			Func<IGrouping<string, XElement>, bool?, decimal?> sum_profit = (IGrouping<string, XElement> g, bool? is_trade) => is_trade == null ? g.Sum(x => Maths.RoundedGrossProfit((decimal)x.Element(pn(() => OrderDetail.UnitPrice)), (decimal)x.Element(pn(() => OrderDetail.BuyPrice)), (float)(int)x.Element(pn(() => OrderDetail.Qty)))) : g
				.Select(r => new { r, use_trade = !string.IsNullOrEmpty(r.Element(pn(() => Order.UseTradeMargins)).Value) && (bool)r.Element(pn(() => Order.UseTradeMargins)) })
				.Sum(a => a.use_trade == is_trade ? Maths.RoundedGrossProfit((decimal)a.r.Element(pn(() => OrderDetail.UnitPrice)), (decimal)a.r.Element(pn(() => OrderDetail.BuyPrice)), (float)(int)a.r.Element(pn(() => OrderDetail.Qty))) : 0.0m);

			// Sorting before each group clause sets the output order, because grouping keeps the
			// order in which keys first appear. Keys are compared as text, so SKU "10" sorts
			// before "9". Each level aggregates only its parent's rows, so Row totals add up to
			// their SubGroup and SubGroup totals to their Group. Every row needs category and
			// subcategory elements, since a missing one gives a null key, which cannot become an
			// attribute value. A Row takes the ProductDescription of the first row of its SKU.
			return new XElement(
				pn(() => Body),
				from row in ReportData.Elements(pn(() => Body.Group.SubGroup.Row))
				let product_category = (string)row.Element(pn(() => ProductCategory))
				orderby product_category
				group row by product_category into category_group
				let group_buy_price = sum_field(category_group, pn(() => OrderDetail.BuyPrice), null)
				let group_unit_price = sum_field(category_group, pn(() => OrderDetail.UnitPrice), null)
				let group_qty = sum_field(category_group, pn(() => OrderDetail.Qty), null)
				let group_ex_tax_price = sum_price(category_group, null)
				let group_retail_qty = sum_field(category_group, pn(() => OrderDetail.Qty), false)
				let group_retail_price = sum_price(category_group, false)
				let group_trade_qty = sum_field(category_group, pn(() => OrderDetail.Qty), true)
				let group_trade_price = sum_price(category_group, true)
				let group_gross_profit = sum_profit(category_group, null)
				let group_retail_gross_profit = sum_profit(category_group, false)
				let group_trade_gross_profit = sum_profit(category_group, true)
				select new XElement(pn(() => Body.Group),
					// Group
					new XAttribute(pn(() => Body.Group.GroupName), category_group.Key),
					new XElement(pn(() => Body.Group.Quantity), group_qty),
					new XElement(pn(() => Body.Group.ExTaxPrice), group_ex_tax_price),
					new XElement(pn(() => Body.Group.RetailQuantity), group_retail_qty),
					new XElement(pn(() => Body.Group.RetailExTaxPrice), group_retail_price),
					new XElement(pn(() => Body.Group.TradeQuantity), group_trade_qty),
					new XElement(pn(() => Body.Group.TradeExTaxPrice), group_trade_price),
					new XElement(pn(() => Body.Group.GrossProfit), group_gross_profit),
					new XElement(pn(() => Body.Group.RetailGrossProfit), group_retail_gross_profit),
					new XElement(pn(() => Body.Group.TradeGrossProfit), group_trade_gross_profit),
					// SubGroup
					from category_row in category_group
					let product_subcategory = (string)category_row.Element(pn(() => ProductSubcategory))
					orderby product_subcategory
					group category_row by product_subcategory into subcategory_group
					let sub_buy_price = sum_field(subcategory_group, pn(() => OrderDetail.BuyPrice), null)
					let sub_unit_price = sum_field(subcategory_group, pn(() => OrderDetail.UnitPrice), null)
					let sub_qty = sum_field(subcategory_group, pn(() => OrderDetail.Qty), null)
					let sub_ex_tax_price = sum_price(subcategory_group, null)
					let sub_retail_qty = sum_field(subcategory_group, pn(() => OrderDetail.Qty), false)
					let sub_retail_price = sum_price(subcategory_group, false)
					let sub_trade_qty = sum_field(subcategory_group, pn(() => OrderDetail.Qty), true)
					let sub_trade_price = sum_price(subcategory_group, true)
					let sub_gross_profit = sum_profit(subcategory_group, null)
					let sub_retail_gross_profit = sum_profit(subcategory_group, false)
					let sub_trade_gross_profit = sum_profit(subcategory_group, true)
					select new XElement(pn(() => Body.Group.SubGroup),
						// SubGroup
						new XAttribute(pn(() => Body.Group.SubGroup.SubGroupName), subcategory_group.Key),
						new XElement(pn(() => Body.Group.SubGroup.Quantity), sub_qty),
						new XElement(pn(() => Body.Group.SubGroup.ExTaxPrice), sub_ex_tax_price),
						new XElement(pn(() => Body.Group.SubGroup.RetailQuantity), sub_retail_qty),
						new XElement(pn(() => Body.Group.SubGroup.RetailExTaxPrice), sub_retail_price),
						new XElement(pn(() => Body.Group.SubGroup.TradeQuantity), sub_trade_qty),
						new XElement(pn(() => Body.Group.SubGroup.TradeExTaxPrice), sub_trade_price),
						new XElement(pn(() => Body.Group.SubGroup.GrossProfit), sub_gross_profit),
						new XElement(pn(() => Body.Group.SubGroup.RetailGrossProfit), sub_retail_gross_profit),
						new XElement(pn(() => Body.Group.SubGroup.TradeGrossProfit), sub_trade_gross_profit),
						// Row
						from subcategory_row in subcategory_group
						let product_sku = (string)subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ProductSKU))
						orderby product_sku
						group subcategory_row by product_sku into product_group
						let product_sku = product_group.Key
						let product_description = product_group.ElementAt(0).Element(pn(() => Body.Group.SubGroup.Row.ProductDescription))
						let buy_price = sum_field(product_group, pn(() => OrderDetail.BuyPrice), null)
						let unit_price = sum_field(product_group, pn(() => OrderDetail.UnitPrice), null)
						let qty = sum_field(product_group, pn(() => OrderDetail.Qty), null)
						let ex_tax_price = sum_price(product_group, null)
						let retail_qty = sum_field(product_group, pn(() => OrderDetail.Qty), false)
						let retail_price = sum_price(product_group, false)
						let trade_qty = sum_field(product_group, pn(() => OrderDetail.Qty), true)
						let trade_price = sum_price(product_group, true)
						let gross_profit = sum_profit(product_group, null)
						let retail_gross_profit = sum_profit(product_group, false)
						let trade_gross_profit = sum_profit(product_group, true)
						select new XElement(pn(() => Body.Group.SubGroup.Row),
							new XElement(pn(() => Body.Group.SubGroup.Row.ProductSKU), product_sku),
							product_description,
							new XElement(pn(() => Body.Group.SubGroup.Row.Quantity), qty),
							new XElement(pn(() => Body.Group.SubGroup.Row.ExTaxPrice), ex_tax_price),
							new XElement(pn(() => Body.Group.SubGroup.Row.RetailQuantity), retail_qty),
							new XElement(pn(() => Body.Group.SubGroup.Row.RetailExTaxPrice), retail_price),
							new XElement(pn(() => Body.Group.SubGroup.Row.TradeQuantity), trade_qty),
							new XElement(pn(() => Body.Group.SubGroup.Row.TradeExTaxPrice), trade_price),
							new XElement(pn(() => Body.Group.SubGroup.Row.GrossProfit), gross_profit),
							new XElement(pn(() => Body.Group.SubGroup.Row.RetailGrossProfit), retail_gross_profit),
							new XElement(pn(() => Body.Group.SubGroup.Row.TradeGrossProfit), trade_gross_profit)
						)
					)
				)
			);
		}

		/// <summary>
		/// Holds the Group measures without a name: one value per measure for the whole report.
		/// </summary>
		private class SummaryLayout
		{
			public int Quantity;
			public decimal ExTaxPrice;
			public int RetailQuantity;
			public decimal RetailExTaxPrice;
			public int TradeQuantity;
			public decimal TradeExTaxPrice;
			public decimal GrossProfit;
			public decimal RetailGrossProfit;
			public decimal TradeGrossProfit;
		}
		/// <summary>
		/// Adds each total across the Group elements of the finished body rather than rereading
		/// ReportData, so it must run after ReportBody and equals the sum of all category totals.
		/// Each child is looked up by the name given for the Summary member. If that name matches
		/// no Group child, every value is null, and Sum then returns 0 instead of failing.
		/// </summary>
		private XElement ReportSummary(XElement report_body)
		{
			// The cast to decimal? turns a missing child into null instead of throwing, unlike the
			// non-nullable casts in ReportBody.
			Func<XElement, string, decimal?> sum_field = (XElement x, string s) => x
				.Elements(pn(() => Body.Group))
				.Select(g => new { g, value = (decimal?)g.Element(s) })
				.Sum(a => a.value);


			return new XElement(
				pn(() => Summary),
				new XElement(pn(() => Summary.Quantity), sum_field(report_body, pn(() => Summary.Quantity))),
				new XElement(pn(() => Summary.ExTaxPrice), sum_field(report_body, pn(() => Summary.ExTaxPrice))),
				new XElement(pn(() => Summary.RetailQuantity), sum_field(report_body, pn(() => Summary.RetailQuantity))),
				new XElement(pn(() => Summary.RetailExTaxPrice), sum_field(report_body, pn(() => Summary.RetailExTaxPrice))),
				new XElement(pn(() => Summary.TradeQuantity), sum_field(report_body, pn(() => Summary.TradeQuantity))),
				new XElement(pn(() => Summary.TradeExTaxPrice), sum_field(report_body, pn(() => Summary.TradeExTaxPrice))),
				new XElement(pn(() => Summary.GrossProfit), sum_field(report_body, pn(() => Summary.GrossProfit))),
				new XElement(pn(() => Summary.RetailGrossProfit), sum_field(report_body, pn(() => Summary.RetailGrossProfit))),
				new XElement(pn(() => Summary.TradeGrossProfit), sum_field(report_body, pn(() => Summary.TradeGrossProfit)))
			);
		}

		/// <summary>
		/// The summary is computed from the body element, so the body must be built first. The root
		/// is named after the base Report type, not after this subclass.
		/// </summary>
		private XElement ReportLoad()
		{
			var header = ReportHeader();
			var body = ReportBody();
			var summary = ReportSummary(body);

			return new XElement(
				typeof(Report).Name,
				header,
				body,
				summary
			);

		}
	}
}
