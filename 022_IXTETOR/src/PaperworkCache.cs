/*
 * Builds an in-memory snapshot of the database values one paperwork document needs, then answers
 * merge-field lookups from that snapshot. The outer constructor switches on the report type and
 * creates at most one of four nested caches (Order, Customer, Product, Purchase). Each of these
 * loads all its tables eagerly in its own constructor by calling the data-access helpers. At
 * render time a dotted merge-field name such as "Order.Customer.Surname" goes to that cache's
 * MergeFieldValue, which tries the General fields first, then routes by the name's prefix to one
 * table and reads the property named by the last dotted segment through reflection. The value is
 * then converted by General.Cast according to the field's declared data type, and the
 * parameterless constructors leave the tables null, so MergeFieldValue throws until a loading
 * constructor has run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR;
using System.Reflection;
using IXTETOR.DAL;
using IXTETOR.db;

namespace IXTETOR
{
	/// <summary>
	/// Holds the cache for one document. Only the field matching the report type passed to the
	/// loading constructor is set; the other three stay null.
	/// </summary>
	public class PaperworkCache
	{
		/// <summary>
		/// Set only for Order reports, which are also the only ones that use reportId and the
		/// instalment argument.
		/// </summary>
		public Order OrderCache;
		public Product ProductCache;
		public Customer CustomerCache;
		public Purchase PurchaseCache;

		/// <summary>
		/// Leaves all four caches null; a caller using this must assign the cache it needs before
		/// reading merge values.
		/// </summary>
		public PaperworkCache()
		{
		}

		/// <summary>
		/// primaryKey is read as an order number, customer id, SKU or purchase number depending on
		/// reportTypeId, and arg becomes the order's instalment id. A report type without a case
		/// leaves every cache null without raising an error. Construction queries the database at
		/// once, so the caller waits for the full load.
		/// </summary>
		public PaperworkCache(int primaryKey, int reportId, int? arg, Paperwork.ReportTypes reportTypeId)
		{
			switch (reportTypeId)
			{
				case Paperwork.ReportTypes.Order:
					OrderCache = new Order(primaryKey, reportId, arg);
					break;
				case Paperwork.ReportTypes.Customer:
					this.CustomerCache = new Customer(primaryKey);
					break;
				case Paperwork.ReportTypes.Product:
					this.ProductCache = new Product(primaryKey);
					break;
				case Paperwork.ReportTypes.Purchase:
					this.PurchaseCache = new Purchase(primaryKey);
					break;
			}
		}

		/// <summary>
		/// Static helpers shared by all four caches: fixed values that come from no table,
		/// splitting of the dotted name, lookup of the field's declared type, and type conversion.
		/// </summary>
		public static class General
		{
			/// <summary>
			/// Returns a value for the two fixed names and null for any other name, and callers
			/// take null to mean "not a general field" and go on to their own tables. The match is
			/// exact and case-sensitive, unlike the lower-cased prefix tests in the callers. So
			/// "general.PrintDate" gets null here, skips every table because it contains
			/// "general.", and reaches Cast with a null value.
			/// </summary>
			public static object MergeFields(string mergeFieldName)
			{
				switch (mergeFieldName)
				{
					case "General.PrintDate":
						// Local time at the moment of the call, so every lookup of this field
						// gives a fresh value.
						return DateTime.Now;
					case "General.Username":
						return "Username goes here";
					default:
						return null;
				}
			}

			/// <summary>
			/// Returns the text after the last dot, which is the property name the data caches
			/// search for. "Order.Product.Description" gives "Description", a name with no dot
			/// comes back whole, and a name ending in a dot gives an empty string, which matches no
			/// property.
			/// </summary>
			public static string FieldName(string mergeFieldName)
			{
				var parts = mergeFieldName.Split(Convert.ToChar("."));
				return parts[parts.GetUpperBound(0)];
			}

			/// <summary>
			/// Looks the full dotted name up in the merge-field definitions and casts its
			/// DataTypeId to the enum; the result picks the branch taken in Cast.
			/// </summary>
			public static Paperwork.DataTypes FieldType(string mergeFieldName)
			{
				return (Paperwork.DataTypes)Paperwork.MergeFields.Field(mergeFieldName).DataTypeId;
			}

			/// <summary>
			/// Converts a looked-up value to the type the template field declares. Unboxing casts
			/// such as (int?)Ret and (decimal?)Ret only succeed when the boxed type matches
			/// exactly. A boxed decimal asked for as WholeNumber throws InvalidCastException, and the
			/// caller then receives the string "Invalid Cast" instead of a number.
			/// </summary>
			public static object Cast(Paperwork.DataTypes mergeFieldType, object Ret)
			{
				try
				{
					switch (mergeFieldType)
					{
						// Passes the value through but turns null into the boxed int 0.
						case Paperwork.DataTypes.Unknown:
							return Ret ?? 0;
						case Paperwork.DataTypes.WholeNumber:
							// A null value unboxes to a null int? and becomes 0.
							return ((int?)Ret).GetValueOrDefault();
						case Paperwork.DataTypes.Text:
							// Null becomes an empty string; any other value is rendered with
							// ToString in the current culture.
							if (Ret == null)
							{
								return string.Empty;
							}
							return Ret.ToString();
						case Paperwork.DataTypes.Date:
							// The caches store missing dates as DateTime.MinValue, and this
							// comparison of texts turns such a value into an empty string while
							// any other date prints as its ToString text. A null value makes
							// Ret.ToString() throw NullReferenceException, which the general catch
							// below turns into "Error".
							var cast = Ret.ToString();
							return cast == DateTime.MinValue.ToString() ? string.Empty : Ret.ToString();
						case Paperwork.DataTypes.Currency:
							// Null becomes 0; a boxed decimal is returned unchanged.
							return ((decimal?)Ret).GetValueOrDefault(0.0M);
						case Paperwork.DataTypes.Bool:
							// Null becomes false.
							return ((bool?)Ret).GetValueOrDefault();
						case Paperwork.DataTypes.Decimal:
							// The boxed value keeps its own type and only null is replaced, with
							// the double 0.0. So a null arrives as a double while a value read
							// from a decimal property arrives as a decimal.
							return Ret ?? 0.0d;
						default:
							// Data types without a case pass the raw value through, null included.
							return Ret;
					}
				}
				catch (InvalidCastException)
				{
					return "Invalid Cast";
				}
				catch (Exception)
				{
					// Any other failure, such as the null date above, comes back as the text
					// "Error" instead of propagating to MergeFieldValue.
					return "Error";
				}
			}
		}

		/// <summary>
		/// Cache for an order document: the order header, its product lines and the ordering
		/// customer, all loaded by the three-argument constructor.
		/// </summary>
		public class Order
		{
			/// <summary>
			/// Order number the tables were loaded for; in the shown code only the constructor
			/// reads it.
			/// </summary>
			int OrderNo;

			/// <summary>
			/// Leaves all three tables null, so MergeFieldValue throws until they are assigned.
			/// </summary>
			public Order()
			{
			}

			/// <summary>
			/// The three table properties are public setters, so a caller can also fill them by
			/// hand instead of using the loading constructor.
			/// </summary>
			public OrderDataCache OrderTable { get; set; }
			public OrderProductsDataCache ProductsTable { get; set; }
			public OrderCustomerDataCache CustomerTable { get; set; }
			/// <summary>
			/// Instalment the document is for, or null for a whole-order document; OrderDataCache
			/// receives the same value.
			/// </summary>
			public int? InstalmentId { get; set; }

			/// <summary>
			/// Reads one property of CustomerTable by exact, case-sensitive name through
			/// reflection. Single throws InvalidOperationException when no property has that name,
			/// so an unknown field name leaves MergeFieldValue as a translated exception rather
			/// than as a null value. The catch only rethrows, so the exception reaches the caller
			/// unchanged.
			/// </summary>
			object CustomerFieldValue(string FieldName)
			{
				try
				{
					if (CustomerTable == null)
					{
						return null;
					}
					return CustomerTable
						.GetType()
						.GetProperties()
						.Single(x => x.Name == FieldName)
						.GetValue(CustomerTable, null);
				}
				catch (Exception)
				{
					throw;
				}
			}

			/// <summary>
			/// Finds one product line by PK and reads a property from it. With UseElementIdAsPK
			/// true, as MergeFieldValue always passes, PK is compared with each line's ElementId,
			/// which holds the order line's OrderDetailsId; otherwise it is compared with SKU.
			/// Returns null when the table, its list or a matching line is absent.
			/// </summary>
			object ProductFieldValue(string FieldName, int PK, bool UseElementIdAsPK)
			{
				try
				{
					// OrderProductDataCache has no SerialNo property; a request for it reads
					// Spare, which holds the order line's Spare column.
					if (FieldName == "SerialNo")
					{
						FieldName = "Spare";
					}
					// The two lambdas only capture ProductsTable here and run after the null
					// checks below, so they never dereference a null table.
					Func<int, bool> PKExists = (pk) =>
					{
						return UseElementIdAsPK
							? ProductsTable.List.Any(x => x.ElementId == pk)
							: ProductsTable.List.Any(x => x.SKU == pk);
					};
					Func<int, object> GetProductFieldValue = (pk) =>
					{
						// SingleOrDefault throws InvalidOperationException when more than one line
						// matches, which can happen in SKU mode when one product appears on two
						// lines.
						var product = UseElementIdAsPK
							? ProductsTable.List.SingleOrDefault(x => x.ElementId == pk)
							: ProductsTable.List.SingleOrDefault(x => x.SKU == pk);
						return product.GetType()
							.GetProperties()
							.Single(x => x.Name == FieldName)
							.GetValue(product, null);
					};

					if (ProductsTable == null)
					{
						return null;
					}
					if (ProductsTable.List == null)
					{
						return null;
					}
					// Checked first so that a missing line gives null instead of a
					// NullReferenceException from product.GetType() below.
					if (PKExists(PK) == false)
					{
						return null;
					}
					return GetProductFieldValue(PK);
				}
				catch (Exception)
				{
					throw;
				}
			}

			/// <summary>
			/// Same reflection read as CustomerFieldValue, against the order header.
			/// </summary>
			object OrderFieldValue(string FieldName)
			{
				try
				{
					if (OrderTable == null)
					{
						return null;
					}
					return OrderTable.GetType()
						.GetProperties()
						.Single(x => x.Name == FieldName)
						.GetValue(OrderTable, null);
				}
				catch (Exception)
				{
					throw;
				}
			}

			public object MergeFieldValue(string MergeFieldName, int PK)
			{
				try
				{
					// All three tables must be present, even for a field that reads only one of
					// them.
					if (OrderTable == null || ProductsTable == null || CustomerTable == null)
						throw new Exception("You must call the LoadData() method first to load the report data!");
					// General fields come before table lookups, and a non-null value here is
					// returned without going through Cast, so PrintDate arrives as a DateTime.
					object Ret = General.MergeFields(MergeFieldName);
					if (Ret != null)
					{
						return Ret;
					}
					var FieldName = General.FieldName(MergeFieldName);
					// A name containing "general." that was not matched above skips every table
					// and reaches Cast with a null value.
					if (!MergeFieldName.ToLower().Contains("general."))
					{
						if (MergeFieldName.ToLower().Contains("order.customer."))
						{
							Ret = CustomerFieldValue(FieldName);
						}
						else if (MergeFieldName.ToLower().Contains("order.product."))
						{
							Ret = ProductFieldValue(FieldName, PK, true);
						}
						else
						{
							Ret = OrderFieldValue(FieldName);
						}
					}

					// The declared type is looked up with the full dotted name, not with the
					// trimmed property name.
					return General.Cast(General.FieldType(MergeFieldName), Ret);
				}
				catch (Exception ex)
				{
					// Every failure, including an unknown property name, leaves as the exception
					// Exceptions.TranslatedException builds. Conversion failures do not reach this
					// catch because Cast handles them itself.
					throw Exceptions.TranslatedException(ex);
				}
			}

			/// <summary>
			/// Loads the header, then the customer, then the product lines. Each step runs its own
			/// database queries, so creating an Order pays for all three loads before any field is
			/// read.
			/// </summary>
			public Order(int orderNo, int reportId, int? instalmentId)
			{
				OrderNo = orderNo;
				InstalmentId = instalmentId;
				if (OrderTable == null)
				{
					OrderTable = new OrderDataCache(OrderNo, instalmentId);
				}
				else
				{
					OrderTable = null;
					OrderTable = new OrderDataCache(OrderNo, instalmentId);
				}
				if (CustomerTable == null)
				{
					CustomerTable = new OrderCustomerDataCache(OrderNo);
				}
				else
				{
					CustomerTable = null;
					CustomerTable = new OrderCustomerDataCache(OrderNo);
				}
				if (ProductsTable == null)
				{
					ProductsTable = new OrderProductsDataCache(OrderNo, reportId);
				}
				else
				{
					ProductsTable = null;
					ProductsTable = new OrderProductsDataCache(OrderNo, reportId);
				}
			}

			/// <summary>
			/// Flat snapshot of one order's header values; property names are the field names
			/// templates ask for. A missing date is stored as DateTime.MinValue, which Cast's Date
			/// branch prints as empty.
			/// </summary>
			public class OrderDataCache
			{
				public int CustomerNo { get; set; }
				public string OrderNo { get; set; }
				public string CustomerRef { get; set; }
				public DateTime DatePlaced { get; set; }
				public string Status { get; set; }
				public bool Paid { get; set; }
				public bool Invoiced { get; set; }
				public DateTime DateInvoiced { get; set; }
				public string OrderComments { get; set; }
				public DateTime DateOrdered { get; set; }
				public DateTime DatePaid { get; set; }
				public string InternalNotes { get; set; }
				public DateTime DateDue { get; set; }
				public DateTime TimeDue { get; set; }
				public bool Scheduled { get; set; }
				public decimal Duration { get; set; }
				public string RaisedBy { get; set; }
				public string OrderType { get; set; }
				public DateTime LastModified { get; set; }
				public string PaymentTerms { get; set; }
				public int PaymentTermsDays { get; set; }
				public string ExtOrderNo { get; set; }
				public decimal TotalExTax { get; set; }
				public decimal TotalIncTax { get; set; }
				public decimal TotalTax { get; set; }
				public decimal TotalPaid { get; set; }
				public decimal TotalDue { get; set; }
				public int TotalItemCount { get; set; }
				public decimal TotalItemWeight { get; set; }
				public decimal TotalDiscount { get; set; }
				public decimal TotalBeforeDiscount { get; set; }
				public DateTime DatePaymentDue { get; set; }
				public decimal PercentageDiscount { get; set; }
				public decimal FixedDiscount { get; set; }
				//Instalment
				public decimal InstalmentNetTotal { get; set; }
				public decimal InstalmentTaxTotal { get; set; }
				public decimal InstalmentGrossTotal { get; set; }
				public string InstalmentDescription { get; set; }
				public string InstalmentComments { get; set; }
				public bool HasPaymentPlan { get; set; }
				public bool InstalmentInvoiced { get; set; }
				public DateTime InstalmentDateInvoiced { get; set; }
				public bool InstalmentPaid { get; set; }
				public DateTime InstalmentDatePaid { get; set; }


				public OrderDataCache()
				{
				}

				/// <summary>
				/// Reads the order, its lines and its sale payments through one tracking context,
				/// copies header columns, and derives totals from the lines and payments.
				/// </summary>
				public OrderDataCache(int orderNo, int? instalmentId)
				{
					var context = RenvaTraConnector.ContextWithTracking();
					var order = Orders.Order(orderNo, context);
					var orderDetails = Orders.OrderDetails.List(orderNo, context);
					var payments = Payments.List(orderNo, Payments.PaymentType.Sale, context);
					// A missing customer id is passed to the lookup as -1.
					CustomerNo = Customers.CustomerNo(order.CustomerId.GetValueOrDefault(-1));
					OrderNo = order.OrderNo.ToString();
					CustomerRef = order.CustomerRef;
					DatePlaced = order.DatePlaced ?? DateTime.MinValue;
					// The description lookups below run only when their id is set; otherwise the
					// field becomes an empty string, or "Unknown" for RaisedBy.
					Status = order.StatusId != null ? Orders.Statuses.Status(order.StatusId.GetValueOrDefault(-1)).Description : string.Empty;
					Paid = order.Paid.GetValueOrDefault();
					Invoiced = order.Invoiced.GetValueOrDefault();
					DateInvoiced = order.DateInvoiced ?? DateTime.MinValue;
					DateOrdered = order.DateOrdered ?? DateTime.MinValue;
					DatePaid = order.DatePaid ?? DateTime.MinValue;
					OrderComments = order.Comments;
					InternalNotes = order.PrivateComments;
					TimeDue = order.DueTime ?? DateTime.MinValue;
					Scheduled = order.Scheduled.GetValueOrDefault();
					Duration = order.Duration.GetValueOrDefault(0.0M);
					RaisedBy = order.RaisedBy != null ? Users.User(order.RaisedBy.GetValueOrDefault(-1)).UserName : "Unknown";
					OrderType = order.OrderTypeId != null ? Orders.Types.Type(order.OrderTypeId.GetValueOrDefault(-1)).Description : string.Empty;
					LastModified = order.LastModified ?? DateTime.MinValue;

					PaymentTerms = order.PaymentTermsId != null ? Payments.Terms.Term(order.PaymentTermsId.GetValueOrDefault(-1)).Description : string.Empty;
					// PaymentTermsDays is 0 when the order has no terms, which makes
					// DatePaymentDue equal DateInvoiced below.
					PaymentTermsDays = order.PaymentTermsId != null ? Payments.Terms.Term(order.PaymentTermsId.GetValueOrDefault(-1)).PaymentDays : 0;
					DateDue = order.DueDate ?? DateTime.MinValue;
					// Counts the terms' days from the invoice date: invoiced on 1 March with
					// 30-day terms gives 31 March. Without an invoice date DateInvoiced is
					// DateTime.MinValue, so for terms of one day or more the result is no longer
					// MinValue and Cast prints it instead of blanking it.
					DatePaymentDue = DateInvoiced.AddDays(PaymentTermsDays);
					ExtOrderNo = string.IsNullOrEmpty(order.ExtOrderNo) ? string.Empty : order.ExtOrderNo;
					TotalExTax = order.NetTotal.GetValueOrDefault();
					TotalTax = order.TaxTotal.GetValueOrDefault();
					TotalIncTax = order.GrossTotal.GetValueOrDefault();
					// TotalPaid is what Maths.Deposit reports for the sale payments, and TotalDue
					// is the gross total less that amount: gross 120 with 50 paid gives 70. An
					// overpaid order gives a negative TotalDue.
					TotalPaid = Maths.Deposit(payments);
					TotalDue = TotalIncTax - TotalPaid;
					// Qty.Value throws InvalidOperationException if any line has a null quantity,
					// and the cast to int truncates, so a quantity of 2.5 counts as 2.
					TotalItemCount = orderDetails.Sum(x => (int)x.Qty.Value);
					// Sums product weight times quantity per line. A line without a SKU looks up
					// -1 and a null quantity counts as 0, so weight 1.5 with quantity 3 adds 4.5.
					TotalItemWeight = orderDetails.Sum(x => ((decimal)Products.Weight(x.Sku ?? -1)) * ((int?)x.Qty ?? default(int)));

					// Rebuilt from all lines with the order's tax mode and gross discounts so the
					// discount figures below cover the whole order. TaxCalculationMethod.Value
					// throws InvalidOperationException when the order has none.
					var totaliser = new Orders.Totaliser(
						(Config.Finance.TaxcalculationModes)order.TaxCalculationMethod.Value,
						order.DiscountFixedGross.GetValueOrDefault(),
						order.DiscountPercentageGross.GetValueOrDefault());
					foreach (var orderDetail in orderDetails)
					{
						// Null quantities, prices and tax rates enter the totaliser as 0.
						totaliser.AddItem(new Orders.Totaliser.GenericItem
						{
							Quantity = (decimal)(orderDetail.Qty ?? 0.0d),
							Price = orderDetail.UnitPrice.GetValueOrDefault(0.0M),
							SKU = orderDetail.Sku.GetValueOrDefault(),
							TaxPercentage = (decimal)orderDetail.TaxRate.GetValueOrDefault(0.0f)
						});
					}

					// TotalDiscount is the order-level gross discount plus the loyalty-points
					// discount, and TotalBeforeDiscount is the totaliser's NetTotal(false) minus
					// it: 100 less a 10 discount gives 90.
					TotalDiscount = totaliser.OrderTotalDiscountGross();
					TotalDiscount += totaliser.LoyaltyPointsDiscountGrossTotal();
					TotalBeforeDiscount = totaliser.NetTotal(false) - TotalDiscount;

					PercentageDiscount = order.DiscountPercentageGross.GetValueOrDefault(0.0M);
					FixedDiscount = order.DiscountFixedGross.GetValueOrDefault(0.0M);

					HasPaymentPlan = false;

					if (instalmentId.HasValue)
					{
						// An instalment document shows the order number with the instalment's
						// index appended, so order 1234 with index 2 prints "1234-2", and takes
						// its totals, descriptions and invoice state from the instalment.
						var instalments = new DAL.Instalments();
						var instalment = instalments.GetInstalment(instalmentId.Value);

						//Override Order No
						this.OrderNo = string.Format("{0}-{1}", order.OrderNo, instalments.GetInstalmentIndex(instalmentId.Value));

						//Set Values for instalment doc
						this.InstalmentNetTotal = instalment.Net.GetValueOrDefault();
						this.InstalmentTaxTotal = instalment.Vat.GetValueOrDefault();
						this.InstalmentGrossTotal = instalment.Gross.GetValueOrDefault();
						this.InstalmentDescription = instalment.Description;
						this.InstalmentComments = instalment.Comments;
						this.HasPaymentPlan = true;
						this.InstalmentPaid = instalment.Paid.GetValueOrDefault();
						// Invoiced, DateInvoiced and DatePaid are replaced with the instalment's
						// values, while Paid still reflects the whole order and the instalment's
						// flag goes to InstalmentPaid. DatePaymentDue was already computed from
						// the order's invoice date and is not recalculated. A null instalment date
						// becomes default(DateTime), which equals DateTime.MinValue and so still
						// prints empty.
						this.Invoiced = instalment.Invoiced.GetValueOrDefault();
						this.DateInvoiced = instalment.DateInvoiced.GetValueOrDefault();
						this.DatePaid = instalment.DatePaid.GetValueOrDefault();
					}
				}
			}

			/// <summary>
			/// One entry per order line, in hierarchy order, for templates that repeat over
			/// products; ProductFieldValue looks lines up in List.
			/// </summary>
			public class OrderProductsDataCache
			{
				public List<OrderProductDataCache> List;

				public OrderProductsDataCache()
				{
				}

				/// <summary>
				/// For each line, loads the product, stock figures, fulfilment states and
				/// single-line totals, and appends the result to List in the order
				/// GetOrderDetailsOrderedByHierarchy gives.
				/// </summary>
				public OrderProductsDataCache(int orderNo, int reportId)
				{
					var context = RenvaTraConnector.ContextWithTracking();
					var allOrderDetails = GetOrderDetailsOrderedByHierarchy(orderNo, context);
					var orderPayments = Payments.List(orderNo, Payments.PaymentType.Sale, context);
					var statusesList = Orders.OrderDetails.StatusesList();
					List = new List<OrderProductDataCache>();
					// If no report has this id, report is null and the first loop iteration throws
					// NullReferenceException; an order with no lines never reads it.
					var report = context.Reports.Where((Report x) => x.ReportId == reportId).ToList().FirstOrDefault();
					foreach (var orderDetail in allOrderDetails)
					{
						// Unless the report enables hierarchy rendering, only top-level lines
						// (ParentId null) are kept and every child line is skipped.
						if (!report.RenderDetailsHierarchy.GetValueOrDefault() && orderDetail.ParentId != null)
							continue;

						var product = Products.Product(orderDetail.Sku.GetValueOrDefault(-1));

						var allocatedStockLevel = Products.StockControl.AllocatedStockLevel(
							orderDetail.Sku.GetValueOrDefault(-1),
							orderDetail.OrderDetailsId
						);
						// Can be negative when more is allocated than on hand; Free below clamps
						// it, so 5 on hand with 8 allocated gives -3 here and Free 0.
						var freeStockLevel = product.StockLevel.GetValueOrDefault() - allocatedStockLevel;
						var commodityCode = Products.GetCommodityCode(product.CommodityCodeId);
						var countryOfOrigin = Countries.Country(product.CountryOfOriginId.GetValueOrDefault());
						// Fulfilment-state rows for this line; each Qty field below takes the Qty
						// of the first row of its state type, or 0 when there is none.
						var linkedStates = context.OrderDetailStates.Where(x => x.OrderDetailId == orderDetail.OrderDetailsId).ToList();

						// Product fields copy the product row, with missing lookups as empty
						// strings and missing numbers as 0. DateAddedToPelviria is set to
						// DateTime.MinValue for every line here, so it prints empty. Status is the
						// name of the line's status in statusesList, or empty when the line has no
						// status.
						var dataCache = new OrderProductDataCache
						{
							ElementId = orderDetail.OrderDetailsId,
							SKU = orderDetail.Sku.GetValueOrDefault(-1),
							Spare = orderDetail.Spare,
							OurStockCode = product.OurStockCode,
							Description = product.Description,
							Category = product.CategoryId != null ? Products.Categories.Name(product.CategoryId.GetValueOrDefault(-1)) : string.Empty,
							Subcategory = product.SubcategoryId != null ? Products.Categories.Subcategories.Name(product.SubcategoryId.GetValueOrDefault(-1)) : string.Empty,
							Manufacturer = product.ManufacturerId != null ? Manufacturers.Name(product.ManufacturerId.GetValueOrDefault(-1)) : string.Empty,
							CostPrice = product.CostPrice.GetValueOrDefault(0.0M),
							Comments = product.Comments,
							StockLevel = product.StockLevel.GetValueOrDefault(),
							Discontinued = product.Discontinued.GetValueOrDefault(),
							MinStockLevel = product.MinStockLevel.GetValueOrDefault(),
							PriceChangeDate = product.PriceChangeDate ?? DateTime.MinValue,
							SupplierStockCode = product.SupplierStockCode,
							EANCode = product.EANCode,
							OrderAmount = product.ReorderQty.GetValueOrDefault(),
							ReorderWhenLow = product.ReorderWhenLow,
							SupplierName = product.SupplierId != null ? Suppliers.Name(product.SupplierId.GetValueOrDefault(-1)) : string.Empty,
							LastStockCheck = product.LastStockCheckDate ?? DateTime.MinValue,
							Weight = ((decimal?)product.Weight ?? default(decimal)),
							DateAddedToPelviria = DateTime.MinValue,
							ManuStockCode = product.ManufacturerStockCode,
							TaxRate = (decimal)orderDetail.TaxRate.GetValueOrDefault(),
							TaxCode = orderDetail.TaxId != null ? Tax.CodeBy(orderDetail.TaxId.GetValueOrDefault(-1)) : string.Empty,
							TaxDescription = orderDetail.TaxId != null ? Tax.Rate(orderDetail.TaxId.GetValueOrDefault(-1)).TaxDescription : string.Empty,
							Location = product.LocationId != null ? Products.Locations.Name(product.LocationId.GetValueOrDefault(-1)) : string.Empty,

							Condition = product.ConditionId != null ? Products.Conditions.Name(product.ConditionId.GetValueOrDefault(-1)) : string.Empty,
							ConditionNotes = product.ConditionDescription ?? string.Empty,
							Tags = product.Tags ?? string.Empty,
							Quantity = (int?)orderDetail.Qty ?? 0,
							QtyPurchasing = linkedStates.FirstOrDefault(x => x.OrderDetailStateTypeId == (int)Pelviria.Shared.Orders.OrderDetailStates.Purchasing)?.Qty ?? 0,
							QtyOnOrder = linkedStates.FirstOrDefault(x => x.OrderDetailStateTypeId == (int)Pelviria.Shared.Orders.OrderDetailStates.OnOrder)?.Qty ?? 0,
							QtyWaitingForParts = linkedStates.FirstOrDefault(x => x.OrderDetailStateTypeId == (int)Pelviria.Shared.Orders.OrderDetailStates.WaitingForParts)?.Qty ?? 0,
							QtyPicking = linkedStates.FirstOrDefault(x => x.OrderDetailStateTypeId == (int)Pelviria.Shared.Orders.OrderDetailStates.Picking)?.Qty ?? 0,
							QtyAssembling = linkedStates.FirstOrDefault(x => x.OrderDetailStateTypeId == (int)Pelviria.Shared.Orders.OrderDetailStates.Assembling)?.Qty ?? 0,
							QtyWaitingToGo = linkedStates.FirstOrDefault(x => x.OrderDetailStateTypeId == (int)Pelviria.Shared.Orders.OrderDetailStates.WaitingToGo)?.Qty ?? 0,
							QtyDelivered = linkedStates.FirstOrDefault(x => x.OrderDetailStateTypeId == (int)Pelviria.Shared.Orders.OrderDetailStates.Delivered)?.Qty ?? 0,
							QtyFulfilled = linkedStates.FirstOrDefault(x => x.OrderDetailStateTypeId == (int)Pelviria.Shared.Orders.OrderDetailStates.Fulfilled)?.Qty ?? 0,
							QtyReturned = linkedStates.FirstOrDefault(x => x.OrderDetailStateTypeId == (int)Pelviria.Shared.Orders.OrderDetailStates.Returned)?.Qty ?? 0,
							Allocated = allocatedStockLevel,
							OnHand = product.StockLevel.GetValueOrDefault(),
							Free = freeStockLevel < 0 ? 0 : freeStockLevel,
							Status = statusesList.FirstOrDefault(x => x.StatusId == orderDetail.StatusId.GetValueOrDefault() && orderDetail.StatusId != null)?.Name ?? String.Empty
						};

						// The order and a one-item totaliser are created again for every line, so
						// the line totals use the order's tax mode and discounts applied to this
						// line alone. Qty.Value and TaxRate.Value throw InvalidOperationException
						// when the line lacks them.
						var order = Orders.Order(orderNo, context);
						var totaliser = new Orders.Totaliser(
							(Config.Finance.TaxcalculationModes)order.TaxCalculationMethod.Value,
							order.DiscountFixedGross.GetValueOrDefault(),
							order.DiscountPercentageGross.GetValueOrDefault());
						var item = new Orders.Totaliser.GenericItem
						{
							SKU = orderDetail.Sku.GetValueOrDefault(),
							Quantity = (decimal)orderDetail.Qty.Value,
							Price = orderDetail.UnitPrice.GetValueOrDefault(),
							TaxPercentage = (decimal)orderDetail.TaxRate.Value
						};
						totaliser.AddItem(item);
						// Net, tax and gross line totals are each the one-item total less the
						// matching order-discount figure the totaliser reports.
						dataCache.LineTotalExTax = totaliser.NetTotal(false) - totaliser.OrderTotalDiscountNet();
						dataCache.LineTotalTax = totaliser.TaxTotal(false) - totaliser.OrderTotalDiscountTax();
						dataCache.LineTotalIncTax = totaliser.GrossTotal(false) - totaliser.OrderTotalDiscountGross();
						//Detail Sell Price
						dataCache.SellPriceExTax = Math.Round(orderDetail.UnitPrice.GetValueOrDefault(0.0M), 2, MidpointRounding.AwayFromZero);
						// SellPriceExTax rounds the unit price to two places with midpoints away
						// from zero (12.345 gives 12.35). SellPriceIncTax totalises one unit with
						// no discount, while Tax totalises the tax for the whole line quantity.
						dataCache.SellPriceIncTax = Orders.TotaliseGrossPriceSingleLine((Config.Finance.TaxcalculationModes)order.TaxCalculationMethod.Value, orderDetail.UnitPrice.GetValueOrDefault(0.0M), 1M, (decimal)orderDetail.TaxRate.GetValueOrDefault(), orderDetail.Sku.GetValueOrDefault(), 0.0M);
						dataCache.Tax = Orders.TotaliseTaxTotalSingleLine((Config.Finance.TaxcalculationModes)order.TaxCalculationMethod.Value, orderDetail.UnitPrice.GetValueOrDefault(0.0M), (decimal)(orderDetail.Qty ?? 0.0d), (decimal)orderDetail.TaxRate.GetValueOrDefault(), orderDetail.Sku.GetValueOrDefault());

						dataCache.LineComments = orderDetail.Comments;
						// The null-conditional reads leave these fields null when the commodity
						// code or country lookup returned null.
						dataCache.CommodityCode = commodityCode?.Code;
						dataCache.CommodityCodeDescription = commodityCode?.Description;
						dataCache.CountryOfOriginCode = countryOfOrigin?.ISO3166Code;
						dataCache.CountryOfOriginName = countryOfOrigin?.CountryName;
						dataCache.ShippingNotes = product.ShippingNotes;
						// Depth of the line below its top-level ancestor; see GetAssemblyLevel.
						dataCache.AssemblyLevel = GetAssemblyLevel(orderDetail, allOrderDetails);
						List.Add(dataCache);
					}
				}

				/// <summary>
				/// Walks top-level lines in SortOrder and places each one's descendants depth-first
				/// right after it. With roots A (1) and B (2), A's children A1 and A2, and A1's
				/// child A1a, the result is A, A1, A1a, A2, B. A line whose parent chain never
				/// reaches a top-level line is not in the result.
				/// </summary>
				private List<OrderDetail> GetOrderDetailsOrderedByHierarchy(int orderNo, PelviriaEntities ctx)
				{
					var allOrderDetails = Orders.OrderDetails.List(orderNo, ctx);
					var orderDetails = new List<OrderDetail>();
					foreach (var orderDetail in allOrderDetails.OrderBy(x => x.SortOrder))
					{
						if (orderDetail.ParentId == null)
						{
							orderDetails.Add(orderDetail);
							orderDetails.AddRange(GetChildOrderDetails(orderDetail, allOrderDetails));
						}
					}

					return orderDetails;
				}

				/// <summary>
				/// Collects all descendants of orderDetail depth-first. Siblings keep the order of
				/// the list passed in, not SortOrder.
				/// </summary>
				private List<OrderDetail> GetChildOrderDetails(OrderDetail orderDetail, List<OrderDetail> orderDetails)
				{
					var childOrderDetails = new List<OrderDetail>();
					foreach (var childOrderDetail in orderDetails.Where(x => x.ParentId == orderDetail.OrderDetailsId))
					{
						childOrderDetails.Add(childOrderDetail);
						childOrderDetails.AddRange(GetChildOrderDetails(childOrderDetail, orderDetails));
					}

					return childOrderDetails;
				}

				/// <summary>
				/// Counts parent steps up to a top-level line: top level 0, child 1, grandchild 2.
				/// Every line the constructor passes was reached from a top-level line through its
				/// parents, so each parent lookup here finds a line.
				/// </summary>
				private int GetAssemblyLevel(OrderDetail orderDetail, List<OrderDetail> orderDetails)
				{
					var level = 0;
					if (orderDetail.ParentId == null)
					{
						return level;
					}

					var parent = orderDetails.FirstOrDefault(x => x.OrderDetailsId == orderDetail.ParentId);

					// Adds one for this step and recurses on the parent, so a grandchild returns 1
					// + (1 + 0) = 2.
					return ++level + GetAssemblyLevel(parent, orderDetails);
				}

				/// <summary>
				/// One order line as templates see it; the property names are what "Order.Product."
				/// fields select, with "SerialNo" mapped to Spare.
				/// </summary>
				public class OrderProductDataCache
				{
					public int ElementId { get; set; }
					public int SKU { get; set; }
					public string Spare { get; set; }
					public string OurStockCode { get; set; }
					public string Description { get; set; }
					public string Category { get; set; }
					public string Subcategory { get; set; }
					public string Manufacturer { get; set; }
					public decimal CostPrice { get; set; }
					public string Comments { get; set; }
					public int StockLevel { get; set; }
					public bool Discontinued { get; set; }
					public int MinStockLevel { get; set; }
					public DateTime PriceChangeDate { get; set; }
					public string SupplierStockCode { get; set; }
					public string EANCode { get; set; }
					public int OrderAmount { get; set; }
					public bool ReorderWhenLow { get; set; }
					public string SupplierName { get; set; }
					public DateTime LastStockCheck { get; set; }
					public decimal Weight { get; set; }
					public DateTime DateAddedToPelviria { get; set; }
					public string ManuStockCode { get; set; }
					public decimal TaxRate { get; set; }
					public string Location { get; set; }
					public string TaxCode { get; set; }
					public string TaxDescription { get; set; }
					public int Quantity { get; set; }
					public int QtyPurchasing { get; set; }
					public int QtyOnOrder { get; set; }
					public int QtyWaitingForParts { get; set; }
					public int QtyPicking { get; set; }
					public int QtyAssembling { get; set; }
					public int QtyWaitingToGo { get; set; }
					public int QtyDelivered { get; set; }
					public int QtyFulfilled { get; set; }
					public int QtyReturned { get; set; }
					public int Allocated { get; set; }
					public int OnHand { get; set; }
					public int Free { get; set; }
					public string Status { get; set; }
					public decimal LineTotalExTax { get; set; }
					public decimal LineTotalTax { get; set; }
					public decimal LineTotalIncTax { get; set; }
					public string LineComments { get; set; }
					public decimal SellPriceExTax { get; set; }
					public decimal SellPriceIncTax { get; set; }
					public decimal Tax { get; set; }
					public string Condition { get; set; }
					public string ConditionNotes { get; set; }
					public string Tags { get; set; }
					public string CommodityCode { get; set; }
					public string CommodityCodeDescription { get; set; }
					public string CountryOfOriginCode { get; set; }
					public string CountryOfOriginName { get; set; }
					public string ShippingNotes { get; set; }
					public int AssemblyLevel { get; set; }
				}
			}

			/// <summary>
			/// Customer of the order, with billing and delivery details and preformatted name and
			/// address blocks.
			/// </summary>
			public class OrderCustomerDataCache
			{
				public int CustomerNo { get; set; }
				public string Title { get; set; }
				public string Firstname { get; set; }
				public string Surname { get; set; }
				public string JobTitle { get; set; }
				public string Company { get; set; }
				public string Department { get; set; }
				public string Address1 { get; set; }
				public string Address2 { get; set; }
				public string Address3 { get; set; }
				public string Town { get; set; }
				public string County { get; set; }
				public string Postcode { get; set; }
				public string Country { get; set; }
				public string WorkTel { get; set; }
				public string HomeTel { get; set; }
				public string MobileTel { get; set; }
				public string OtherTel { get; set; }
				public string Fax { get; set; }
				public string Email { get; set; }
				public string Web { get; set; }
				public bool SubscribedToNewsletter { get; set; }
				public string CustomerRelationship { get; set; }
				public string CustomerType { get; set; }
				public string DelTitle { get; set; }
				public string DelFirstname { get; set; }
				public string DelSurname { get; set; }
				public string DelJobTitle { get; set; }
				public string DelCompany { get; set; }
				public string DelDepartment { get; set; }
				public string DelAddress1 { get; set; }
				public string DelAddress2 { get; set; }
				public string DelAddress3 { get; set; }
				public string DelTown { get; set; }
				public string DelCounty { get; set; }
				public string DelPostcode { get; set; }
				public string DelCountry { get; set; }
				public string DelTel { get; set; }
				public string DelEmail { get; set; }
				public string PaymentTerms { get; set; }
				public decimal CreditLimit { get; set; }
				public decimal AvailableBalance { get; set; }
				public bool TradeAccount { get; set; }
				public string Notes { get; set; }
				public string FormattedName { get; set; }
				public string FormattedDelName { get; set; }
				public string FormattedAddress { get; set; }
				public string FormattedNameAndAddress { get; set; }
				public string FormattedDelAddress { get; set; }
				public string FormattedDelNameAndAddress { get; set; }
				public decimal PercentageDiscount { get; set; }
				public bool OnStop { get; set; }

				public OrderCustomerDataCache()
				{
				}

				/// <summary>
				/// An order with no customer id returns early and leaves every property at its
				/// default (null, 0, false). MergeFieldValue still accepts that object because it
				/// is not null.
				/// </summary>
				public OrderCustomerDataCache(int OrderNo)
				{
					var context = RenvaTraConnector.ContextWithTracking();

					var order = Orders.Order(OrderNo);
					var CustId = order.CustomerId.GetValueOrDefault(-1);
					if (CustId == -1)
						return;

					var CustomerDetail = Customers.Customer(CustId);
					// A customer without a number gets -1.
					this.CustomerNo = CustomerDetail.CustomerNo.GetValueOrDefault(-1);
					this.Title = CustomerDetail.Title;
					this.Firstname = CustomerDetail.FirstName;
					this.Surname = CustomerDetail.Surname;
					this.JobTitle = CustomerDetail.JobTitle;
					this.Company = CustomerDetail.Company;
					this.Department = CustomerDetail.Department;
					this.Address1 = CustomerDetail.Address1;
					this.Address2 = CustomerDetail.Address2;
					this.Address3 = CustomerDetail.Address3;
					this.Town = CustomerDetail.Town;
					this.County = CustomerDetail.County;
					this.Postcode = CustomerDetail.Postcode;
					this.Country = CustomerDetail.Country;
					this.WorkTel = CustomerDetail.WorkTel;
					this.HomeTel = CustomerDetail.HomeTel;
					this.MobileTel = CustomerDetail.MobileTel;
					this.OtherTel = CustomerDetail.OtherTel;
					this.Fax = CustomerDetail.Fax;
					this.Email = CustomerDetail.Email;
					this.Web = CustomerDetail.x_WEB_ADDRESS;
					this.SubscribedToNewsletter = CustomerDetail.SubscribeToNewsletter.GetValueOrDefault();
					// Relationship, type and payment-terms descriptions are looked up only when
					// their id is set, otherwise empty.
					this.CustomerRelationship = CustomerDetail.CustomerRelationshipId != null ? Customers.Relationships.Relationship(CustomerDetail.CustomerRelationshipId.GetValueOrDefault(-1)).Description : string.Empty;
					this.CustomerType = CustomerDetail.CustomerTypeId != null ? Customers.Types.Type(CustomerDetail.CustomerTypeId.GetValueOrDefault(-1)).Description : string.Empty;
					this.DelTitle = CustomerDetail.DelTitle;
					this.DelFirstname = CustomerDetail.DelFirstname;
					this.DelSurname = CustomerDetail.DelSurname;
					this.DelJobTitle = CustomerDetail.DelJobTitle;
					this.DelCompany = CustomerDetail.DelCompany;
					this.DelDepartment = CustomerDetail.DelDepartment;
					this.DelAddress1 = CustomerDetail.DelAddress1;
					this.DelAddress2 = CustomerDetail.DelAddress2;
					this.DelAddress3 = CustomerDetail.DelAddress3;
					this.DelTown = CustomerDetail.DelTown;
					this.DelCounty = CustomerDetail.DelCounty;
					this.DelPostcode = CustomerDetail.DelPostcode;
					this.DelCountry = CustomerDetail.DelCountry;
					this.DelTel = CustomerDetail.DelTelephone;
					this.DelEmail = CustomerDetail.DelEmail;
					this.PaymentTerms = CustomerDetail.DefaultPaymentTerms != null ? Payments.Terms.Term(CustomerDetail.DefaultPaymentTerms.GetValueOrDefault(-1)).Description : string.Empty;
					this.CreditLimit = CustomerDetail.CreditLimit.GetValueOrDefault(0.0M);
					this.AvailableBalance = 0.0M;
					this.TradeAccount = CustomerDetail.TradeAccount.GetValueOrDefault();
					this.Notes = CustomerDetail.Notes;
					// Billing and delivery names are formatted by the same helper from their own
					// title, company, first name and surname.
					this.FormattedName = Customers.FormatCustomerName(CustomerDetail.Title, CustomerDetail.Company, CustomerDetail.FirstName, CustomerDetail.Surname);
					this.FormattedAddress = Customers.FormatCustomerAddress(CustomerDetail);
					this.FormattedNameAndAddress = Customers.FormatCustomerNameAndAddress(CustomerDetail);
					this.FormattedDelName = Customers.FormatCustomerName(CustomerDetail.DelTitle, CustomerDetail.DelCompany, CustomerDetail.DelFirstname, CustomerDetail.DelSurname);
					this.FormattedDelAddress = Customers.FormatCustomerDelAddress(CustomerDetail);
					this.FormattedDelNameAndAddress = Customers.FormatCustomerDelNameAndAddress(CustomerDetail);
					this.PercentageDiscount = CustomerDetail.DiscountPercentage.GetValueOrDefault(0.0M);
					this.OnStop = CustomerDetail.OnStop.GetValueOrDefault();
				}
			}
		}

		/// <summary>
		/// Cache for a product document: a single product row and its derived prices, loaded by the
		/// one-argument constructor.
		/// </summary>
		public class Product
		{
			public ProductDataCache ProductTable;
			public int SKU;

			public Product()
			{
			}

			/// <summary>
			/// Reads one property of ProductTable by exact name; an unknown name throws
			/// InvalidOperationException from Single.
			/// </summary>
			object ProductFieldValue(string FieldName)
			{
				try
				{
					if (ProductTable == null)
					{
						return null;
					}
					return ProductTable.GetType().GetProperties().Single(x => x.Name == FieldName).GetValue(ProductTable, null);
				}
				catch (Exception)
				{
					throw;
				}
			}

			/// <summary>
			/// Every non-general field reads ProductTable by its last segment, whatever its prefix,
			/// so any name ending in ".Description" returns the same property. PK is not used.
			/// </summary>
			public object MergeFieldValue(string MergeFieldName, int PK)
			{
				try
				{
					if (ProductTable == null)
						throw new Exception("You must call the LoadData() method first to load the report data!");
					var context = RenvaTraConnector.ContextWithTracking();
					//Handle Local MergeFields
					object Ret = General.MergeFields(MergeFieldName);
					if (Ret != null)
						return Ret;
					var FieldName = General.FieldName(MergeFieldName);
					if (!MergeFieldName.ToLower().Contains("general."))
					{
						Ret = ProductFieldValue(FieldName);
					}

					return General.Cast(General.FieldType(MergeFieldName), Ret);
				}
				catch (Exception ex)
				{
					throw Exceptions.TranslatedException(ex);
				}
			}

			/// <summary>
			/// Loads the product row for the SKU straight away.
			/// </summary>
			public Product(int sku)
			{
				SKU = sku;

				if (ProductTable == null)
				{
					ProductTable = new ProductDataCache(SKU);
				}
				else
				{
					ProductTable = null;
					ProductTable = new ProductDataCache(SKU);
				}
			}

			/// <summary>
			/// Flat snapshot of one product with its category, supplier, tax and pricing values;
			/// property names are the field names templates ask for.
			/// </summary>
			public class ProductDataCache
			{
				public int OrderAmount { get; set; }
				public string Category { get; set; }
				public decimal CostPrice { get; set; }
				public string CurrencyISOCode { get; set; }
				public string CurrencySymbol { get; set; }
				public DateTime LastStockCheck { get; set; }
				public DateTime PriceChangeDate { get; set; }
				public DateTime DateAddedToPelviria { get; set; }
				public string Description { get; set; }
				public bool Discontinued { get; set; }
				public string EANCode { get; set; }
				public int SKU { get; set; }
				public string Location { get; set; }
				public string Manufacturer { get; set; }
				public string ManuStockCode { get; set; }
				public int MinStockLevel { get; set; }
				public string OurStockCode { get; set; }
				public string Comments { get; set; }
				public bool ReorderWhenLow { get; set; }
				public decimal ShippingWeight { get; set; }
				public int StockLevel { get; set; }
				public string Subcategory { get; set; }
				public string SupplierName { get; set; }
				public string SupplierStockCode { get; set; }
				public decimal RetailMargin { get; set; }
				public decimal RetailMarkup { get; set; }
				public decimal RetailPrice { get; set; }
				public decimal RetailIncVAT { get; set; }
				public decimal RetailTaxAmount { get; set; }
				public string TaxCode { get; set; }
				public string TaxDescription { get; set; }
				public string TaxName { get; set; }
				public decimal TaxRate { get; set; }
				public decimal TradeMargin { get; set; }
				public decimal TradeMarkup { get; set; }
				public decimal TradePrice { get; set; }
				public decimal TradeIncVAT { get; set; }
				public decimal TradeTaxAmount { get; set; }
				public string Condition { get; set; }
				public string ConditionNotes { get; set; }
				public string Tags { get; set; }
				public string CommodityCode { get; set; }
				public string CommodityCodeDescription { get; set; }
				public string CountryOfOriginCode { get; set; }
				public string CountryOfOriginName { get; set; }
				public string ShippingNotes { get; set; }

				public ProductDataCache()
				{
				}

				/// <summary>
				/// The currency code, symbol and tax name come from the country configured as the
				/// finance region, not from the product.
				/// </summary>
				public ProductDataCache(int SKU)
				{
					var context = RenvaTraConnector.ContextWithTracking();
					var product = Products.Product(SKU);
					var currency = Countries.Country(Config.Finance.RegionCountryId);
					var commodityCode = Products.GetCommodityCode(product.CommodityCodeId);
					var countryOfOrigin = Countries.Country(product.CountryOfOriginId.GetValueOrDefault());

					this.OrderAmount = product.ReorderQty.GetValueOrDefault();
					this.Category = product.CategoryId != null ? Products.Categories.Name(product.CategoryId.GetValueOrDefault(-1)) : string.Empty;
					this.CostPrice = product.CostPrice.GetValueOrDefault(0.0M);
					this.CurrencyISOCode = currency.ISO4217Code;
					this.CurrencySymbol = currency.CurrencyUnicodeSymbol;
					this.LastStockCheck = product.LastStockCheckDate ?? DateTime.MinValue;
					this.PriceChangeDate = product.PriceChangeDate ?? DateTime.MinValue;
					this.DateAddedToPelviria = product.DateAddedToPelviria ?? DateTime.MinValue;
					this.Description = product.Description;
					this.Discontinued = product.Discontinued.GetValueOrDefault();
					this.EANCode = product.EANCode;
					this.SKU = product.SKU;
					this.Location = product.LocationId != null ? Products.Locations.Name(product.LocationId.GetValueOrDefault(-1)) : string.Empty;
					this.Condition = product.ConditionId != null ? Products.Conditions.Name(product.ConditionId.GetValueOrDefault(-1)) : string.Empty;
					this.ConditionNotes = product.ConditionDescription ?? string.Empty;
					this.Tags = product.Tags ?? string.Empty;
					this.Manufacturer = product.ManufacturerId != null ? Manufacturers.Name(product.ManufacturerId.GetValueOrDefault(-1)) : string.Empty;
					this.ManuStockCode = product.ManufacturerStockCode;
					this.MinStockLevel = product.MinStockLevel.GetValueOrDefault();
					this.OurStockCode = product.OurStockCode;
					this.Comments = product.Comments;
					this.ReorderWhenLow = product.ReorderWhenLow;
					this.ShippingWeight = ((decimal?)product.Weight ?? default(decimal));
					this.StockLevel = product.StockLevel.GetValueOrDefault();
					this.Subcategory = product.SubcategoryId != null ? Products.Categories.Subcategories.Name(product.SubcategoryId.GetValueOrDefault(-1)) : string.Empty;
					this.SupplierName = product.SupplierId != null ? Suppliers.Name(product.SupplierId.GetValueOrDefault(-1)) : string.Empty;
					this.SupplierStockCode = product.SupplierStockCode;
					// Uses the product's own tax rate, or the default tax rate when the product
					// has none.
					var taxType = product.TaxId != null ? Tax.Rate(product.TaxId.GetValueOrDefault(-1)) : Tax.Rate(Tax.Default());
					this.TaxCode = taxType.Code;
					this.TaxDescription = taxType.TaxDescription;
					this.TaxName = currency.TaxName;
					this.TaxRate = (decimal)taxType.Rate;
					// Retail and trade figures are built the same way: markup from the margin,
					// ex-tax price from cost price and margin, then inc-tax price and tax amount
					// from that price and the tax rate for a quantity of 1. A null cost price or
					// margin counts as 0.
					this.RetailMargin = ((decimal?)product.RetailMargin ?? default(decimal));
					this.RetailMarkup = Maths.Markup((decimal?)product.RetailMargin);
					this.RetailPrice = (decimal)Maths.RoundedExTaxPrice((double?)product.CostPrice ?? default(double), (double?)product.RetailMargin ?? default(double));
					this.RetailIncVAT = Maths.RoundedIncTaxPrice((decimal?)this.RetailPrice, (double?)taxType.Rate, 1);
					this.RetailTaxAmount = Maths.RoundedTaxAmount((decimal?)this.RetailPrice, (double?)taxType.Rate, 1);
					this.TradeMargin = ((decimal?)product.TradeMargin ?? default(decimal));
					this.TradeMarkup = Maths.Markup((decimal?)product.TradeMargin);
					this.TradePrice = (decimal)Maths.RoundedExTaxPrice((double?)product.CostPrice ?? default(double), (double?)product.TradeMargin ?? default(double));
					this.TradeIncVAT = Maths.RoundedIncTaxPrice((decimal?)this.TradePrice, (double?)taxType.Rate, 1);
					this.TradeTaxAmount = Maths.RoundedTaxAmount((decimal?)this.TradePrice, (double?)taxType.Rate, 1);

					// Null when the commodity code or country lookup returned null.
					this.CommodityCode = commodityCode?.Code;
					this.CommodityCodeDescription = commodityCode?.Description;
					this.CountryOfOriginCode = countryOfOrigin?.ISO3166Code;
					this.CountryOfOriginName = countryOfOrigin?.CountryName;
					this.ShippingNotes = product.ShippingNotes;
				}
			}
		}

		/// <summary>
		/// Cache for a customer document: the customer's own values and a list of their orders,
		/// both built from serialized text returned by service calls.
		/// </summary>
		public class Customer
		{
			public CustomerDataCache CustomerTable;
			public CustomerOrdersDataCache OrdersTable;
			public int CustomerId;

			public Customer()
			{
			}

			/// <summary>
			/// Reads one property of CustomerTable by exact name; an unknown name throws
			/// InvalidOperationException from Single.
			/// </summary>
			object CustomerFieldValue(string FieldName)
			{
				try
				{
					if (CustomerTable == null)
					{
						return null;
					}
					return CustomerTable.GetType().GetProperties().Single(x => x.Name == FieldName).GetValue(CustomerTable, null);
				}
				catch (Exception)
				{
					throw;
				}
			}

			/// <summary>
			/// Finds the order whose OrderNo equals PK and reads a property from it. Unlike the
			/// other lookups it returns null for an unknown property name instead of throwing. An
			/// empty or missing list also gives null, and when two entries share the number the
			/// first one is used.
			/// </summary>
			object OrderFieldValue(string FieldName, int PK)
			{
				try
				{
					if (OrdersTable == null)
					{
						return null;
					}
					if (OrdersTable.List == null)
					{
						return null;
					}
					if (OrdersTable.List.All(x => x.OrderNo != PK))
					{
						return null;
					}
					var Order = OrdersTable.List.FirstOrDefault(x => x.OrderNo == PK);
					if (Order == null)
					{
						return null;
					}
					var Field = Order.GetType().GetProperties().ToList().FirstOrDefault(x => x.Name == FieldName);
					if (Field == default(PropertyInfo))
					{
						return null;
					}
					return Field.GetValue(Order, null);
				}
				catch (Exception)
				{
					throw;
				}
			}

			/// <summary>
			/// Names containing "customer.order." read the order whose number is PK; every other
			/// non-general name reads the customer table, so PK matters only for order fields.
			/// </summary>
			public object MergeFieldValue(string MergeFieldName, int PK)
			{
				try
				{
					// Both tables must be present even when the field needs only one.
					if (CustomerTable == null || OrdersTable == null)
						throw new Exception("You must call the LoadData() method first to load the report data!");
					//Handle Local MergeFields
					object Ret = General.MergeFields(MergeFieldName);
					if (Ret != null)
						return Ret;
					var FieldName = General.FieldName(MergeFieldName);
					if (!MergeFieldName.ToLower().Contains("general."))
					{
						if (MergeFieldName.ToLower().Contains("customer.order."))
						{
							Ret = OrderFieldValue(FieldName, PK);
						}
						else
						{
							Ret = CustomerFieldValue(FieldName);
						}
					}

					return General.Cast(General.FieldType(MergeFieldName), Ret);
				}
				catch (Exception ex)
				{
					throw Exceptions.TranslatedException(ex);
				}
			}

			/// <summary>
			/// Runs the relative service URI for the customer's data through the context, takes its
			/// single string result and deserializes it into CustomerDataCache, then loads the
			/// orders list the same way. SingleOrDefault throws if the call returns more than one
			/// string.
			/// </summary>
			public Customer(int customer_id)
			{
				CustomerId = customer_id;
				CustomerTable = null;
				var context = RenvaTraConnector.ContextWithTracking();
				var Result = context.Execute<string>(new Uri("Paperwork_CustomerDataCache?CustomerId=" + CustomerId.ToString(), UriKind.Relative)).SingleOrDefault();
				CustomerTable = (CustomerDataCache)Helpers.Deserialise(Result, typeof(CustomerDataCache));
				OrdersTable = null;
				OrdersTable = new CustomerOrdersDataCache(CustomerId);
			}

			/// <summary>
			/// Has no constructor of its own; the instance is produced by Helpers.Deserialise from
			/// the service result.
			/// </summary>
			public class CustomerDataCache
			{
				public int CustomerNo { get; set; }
				public string Title { get; set; }
				public string Firstname { get; set; }
				public string Surname { get; set; }
				public string JobTitle { get; set; }
				public string Company { get; set; }
				public string Department { get; set; }
				public string Address1 { get; set; }
				public string Address2 { get; set; }
				public string Address3 { get; set; }
				public string Town { get; set; }
				public string County { get; set; }
				public string Postcode { get; set; }
				public string Country { get; set; }
				public string WorkTel { get; set; }
				public string HomeTel { get; set; }
				public string MobileTel { get; set; }
				public string OtherTel { get; set; }
				public string Fax { get; set; }
				public string Email { get; set; }
				public string Web { get; set; }
				public bool SubscribedToNewsletter { get; set; }
				public string CustomerRelationship { get; set; }
				public string CustomerType { get; set; }
				public string DelTitle { get; set; }
				public string DelFirstname { get; set; }
				public string DelSurname { get; set; }
				public string DelJobTitle { get; set; }
				public string DelCompany { get; set; }
				public string DelDepartment { get; set; }
				public string DelAddress1 { get; set; }
				public string DelAddress2 { get; set; }
				public string DelAddress3 { get; set; }
				public string DelTown { get; set; }
				public string DelCounty { get; set; }
				public string DelPostcode { get; set; }
				public string DelCountry { get; set; }
				public string DelTel { get; set; }
				public string DelEmail { get; set; }
				public string PaymentTerms { get; set; }
				public decimal CreditLimit { get; set; }
				public decimal AvailableBalance { get; set; }
				public bool TradeAccount { get; set; }
				public string Notes { get; set; }
				public string FormattedName { get; set; }
				public string FormattedDelName { get; set; }
				//Analysis
				public decimal OrdersTotalExTax { get; set; }
				public decimal OrdersTotalIncTax { get; set; }
				public decimal OrdersTotalTax { get; set; }
				public decimal OrdersTotalPaid { get; set; }
				public decimal OrdersTotalDue { get; set; }
				public decimal OrdersTotalItemCount { get; set; }
				public decimal OrdersTotalItemWeight { get; set; }
				public decimal OrdersTotalOverdue { get; set; }
				public string FormattedAddress { get; set; }
				public string FormattedNameAndAddress { get; set; }
				public string FormattedDelAddress { get; set; }
				public string FormattedDelNameAndAddress { get; set; }
				public decimal PercentageDiscount { get; set; }
				public bool OnStop { get; set; }
			}

			/// <summary>
			/// List of the customer's orders, deserialized from one string returned by a service
			/// call.
			/// </summary>
			public class CustomerOrdersDataCache
			{
				public List<CustomerOrderDataCache> List;

				public CustomerOrdersDataCache()
				{
				}

				/// <summary>
				/// Creates its own context when none is passed. A null result returns early and
				/// leaves List null, so OrderFieldValue then gives null for every order field.
				/// </summary>
				public CustomerOrdersDataCache(int CustomerId, PelviriaEntities ctx = null)
				{
					try
					{
						if (ctx == null)
						{
							ctx = RenvaTraConnector.ContextWithTracking();
						}
						var Result = ctx.Execute<string>(new Uri("Paperwork_CustomerOrderDataCache?CustomerId=" + CustomerId.ToString(), UriKind.Relative)).SingleOrDefault();

						if (Result == null)
						{
							return;
						}

						List = (List<CustomerOrderDataCache>)Helpers.Deserialise(Result, typeof(List<CustomerOrderDataCache>));

					}
					catch (Exception ex)
					{
						throw Exceptions.TranslatedException(ex);
					}
				}

				/// <summary>
				/// One order in the customer's list; OrderFieldValue matches PK against OrderNo.
				/// DateInvoiced, DateOrdered and DatePaid are nullable here, unlike OrderDataCache,
				/// so an unset one reaches Cast's Date branch as null.
				/// </summary>
				public class CustomerOrderDataCache
				{
					public int OrderNo { get; set; }
					public DateTime DatePlaced { get; set; }
					public string Status { get; set; }
					public string StatusType { get; set; }
					public bool Paid { get; set; }
					public bool Invoiced { get; set; }
					public DateTime? DateInvoiced { get; set; }
					public string OrderComments { get; set; }
					public DateTime? DateOrdered { get; set; }
					public DateTime? DatePaid { get; set; }
					public string InternalNotes { get; set; }
					public DateTime DateDue { get; set; }
					public DateTime TimeDue { get; set; }
					public bool Scheduled { get; set; }
					public decimal Duration { get; set; }
					public string RaisedBy { get; set; }
					public string OrderType { get; set; }
					public DateTime LastModified { get; set; }
					public string PaymentTerms { get; set; }
					public int PaymentTermsDays { get; set; }
					public string ExtOrderNo { get; set; }
					public decimal TotalExTax { get; set; }
					public decimal TotalIncTax { get; set; }
					public decimal TotalTax { get; set; }
					public decimal TotalPaid { get; set; }
					public decimal TotalDue { get; set; }
					public int TotalItemCount { get; set; }
					public decimal TotalItemWeight { get; set; }
					public decimal PercentageDiscount { get; set; }
					public decimal FixedDiscount { get; set; }
					public string CustomerRef { get; set; }
				}
			}
		}

		/// <summary>
		/// Cache for a purchase document: the purchase header, its lines and the supplier, all
		/// loaded by the one-argument constructor.
		/// </summary>
		public class Purchase
		{
			public PurchaseDataCache PurchaseTable;
			public PurchaseProdctsDataCache ProductsTable;
			public PurchaseSupplierDataCache SupplierTable;
			public int PurchaseNo;

			public Purchase()
			{
			}

			/// <summary>
			/// Reads one property of SupplierTable by exact name; an unknown name throws
			/// InvalidOperationException from Single.
			/// </summary>
			object SupplierFieldValue(string FieldName)
			{
				try
				{
					if (SupplierTable == null)
					{
						return null;
					}
					return SupplierTable.GetType().GetProperties().Single(x => x.Name == FieldName).GetValue(SupplierTable, null);
				}
				catch (Exception)
				{
					throw;
				}
			}

			/// <summary>
			/// Finds one purchase line by PK and reads a property from it. With UseElementIdAsPK
			/// true, as MergeFieldValue always passes, PK is compared with PurchaseDetailsId. A
			/// missing table, list or line gives null.
			/// </summary>
			object ProductFieldValue(string FieldName, int PK, bool UseElementIdAsPK)
			{
				try
				{
					if (ProductsTable == null)
					{
						return null;
					}
					if (ProductsTable.List == null)
					{
						return null;
					}
					// This first check compares PK with PurchaseDetailsId whichever key mode was
					// chosen.
					if (ProductsTable.List.All(x => x.PurchaseDetailsId != PK))
					{
						return null;
					}
					Func<int, bool> PKExists = (pk) =>
					{
						return UseElementIdAsPK
							? ProductsTable.List.Any(x => x.PurchaseDetailsId == pk)
							: ProductsTable.List.Any(x => x.SKU == pk);
					};
					// SingleOrDefault throws InvalidOperationException when more than one line
					// matches the key.
					Func<int, object> GetProductFieldValue = (pk) =>
					{
						var product = UseElementIdAsPK
							? ProductsTable.List.SingleOrDefault(x => x.PurchaseDetailsId == pk)
							: ProductsTable.List.SingleOrDefault(x => x.SKU == pk);
						return product.GetType()
							.GetProperties().Single(x => x.Name == FieldName)
							.GetValue(product, null);
					};

					if (ProductsTable == null)
					{
						return null;
					}
					if (ProductsTable.List == null)
					{
						return null;
					}
					if (PKExists(PK) == false)
					{
						return null;
					}

					return GetProductFieldValue(PK);
				}
				catch (Exception)
				{
					throw;
				}
			}

			/// <summary>
			/// Reads one property of PurchaseTable by exact name; an unknown name throws
			/// InvalidOperationException from Single.
			/// </summary>
			object PurchaseFieldValue(string FieldName)
			{
				try
				{
					if (PurchaseTable == null)
					{
						return null;
					}
					return PurchaseTable.GetType().GetProperties().Single(x => x.Name == FieldName).GetValue(PurchaseTable, null);
				}
				catch (Exception)
				{
					throw;
				}
			}

			/// <summary>
			/// Resolves one merge field for this purchase. Names containing "purchase.supplier."
			/// read the supplier, "purchase.product." read the line whose PurchaseDetailsId equals
			/// PK, and anything else reads the purchase header. All three tables must be loaded
			/// first.
			/// </summary>
			public object MergeFieldValue(string MergeFieldName, int PK)
			{
				try
				{
					if (PurchaseTable == null || ProductsTable == null || SupplierTable == null)
						throw new Exception("You must call the LoadData() method first to load the report data!");
					var context = RenvaTraConnector.ContextWithTracking();
					//Handle Local MergeFields
					object Ret = General.MergeFields(MergeFieldName);
					if (Ret != null)
						return Ret;
					var FieldName = General.FieldName(MergeFieldName);
					if (!MergeFieldName.ToLower().Contains("general."))
					{
						if (MergeFieldName.ToLower().Contains("purchase.supplier."))
						{
							Ret = SupplierFieldValue(FieldName);
						}
						else if (MergeFieldName.ToLower().Contains("purchase.product."))
						{
							Ret = ProductFieldValue(FieldName, PK, true);
						}
						else
						{
							Ret = PurchaseFieldValue(FieldName);
						}
					}

					return General.Cast(General.FieldType(MergeFieldName), Ret);
				}
				catch (Exception ex)
				{
					throw Exceptions.TranslatedException(ex);
				}
			}

			/// <summary>
			/// Loads the header, then the supplier, then the lines, each with its own database
			/// queries.
			/// </summary>
			public Purchase(int purchase_no)
			{
				PurchaseNo = purchase_no;
				if (PurchaseTable == null)
				{
					PurchaseTable = new PurchaseDataCache(PurchaseNo);
				}
				else
				{
					PurchaseTable = null;
					PurchaseTable = new PurchaseDataCache(PurchaseNo);
				}
				if (SupplierTable == null)
				{
					SupplierTable = new PurchaseSupplierDataCache(PurchaseNo);
				}
				else
				{
					SupplierTable = null;
					SupplierTable = new PurchaseSupplierDataCache(PurchaseNo);
				}
				if (ProductsTable == null)
				{
					ProductsTable = new PurchaseProdctsDataCache(PurchaseNo);
				}
				else
				{
					ProductsTable = null;
					ProductsTable = new PurchaseProdctsDataCache(PurchaseNo);
				}
			}

			/// <summary>
			/// Flat snapshot of one purchase's header values; missing dates are stored as
			/// DateTime.MinValue so they print empty.
			/// </summary>
			public class PurchaseDataCache
			{
				public int PurchaseNo { get; set; }
				public DateTime DatePlaced { get; set; }
				public DateTime DateOrdered { get; set; }
				public DateTime DateReceived { get; set; }
				public DateTime DateInvoiced { get; set; }
				public DateTime DateRequired { get; set; }
				public DateTime DateExpected { get; set; }
				public DateTime DatePaymentDue { get; set; }
				public DateTime DatePaid { get; set; }
				public bool Paid { get; set; }
				public string PurchaseComments { get; set; }
				public string Status { get; set; }
				public string SupplierRef { get; set; }
				public string SupplierInvoiceNo { get; set; }
				public string PurchaseType { get; set; }
				public string PaymentTerms { get; set; }
				public string SerialNumbers { get; set; }
				public string NotesToSupplier { get; set; }
				public string InternalNotes { get; set; }
				public string RaisedBy { get; set; }
				public decimal TotalExTax { get; set; }
				public decimal TotalIncTax { get; set; }
				public decimal TotalTax { get; set; }
				public decimal TotalPaid { get; set; }
				public decimal TotalDue { get; set; }
				public decimal TotalItemCount { get; set; }
				public decimal TotalItemWeight { get; set; }
				public decimal TotalItemsOutstanding { get; set; }

				public PurchaseDataCache()
				{
				}

				/// <summary>
				/// Reads the purchase, its lines and its purchase payments through one tracking
				/// context and derives counts and totals from the lines.
				/// </summary>
				public PurchaseDataCache(int purchase_no)
				{
					var context = RenvaTraConnector.ContextWithTracking();
					var purchase = Purchases.Purchase(purchase_no, context);
					var purchaseDetails = Purchases.PurchaseDetails.List(purchase_no, context);
					var payments = Payments.List(purchase_no, Payments.PaymentType.Purchase, context);
					this.PurchaseNo = purchase.PurchaseId;
					this.DatePlaced = purchase.DateCreated;
					this.DateOrdered = purchase.DateOrdered ?? DateTime.MinValue;
					this.DateReceived = purchase.DateReceived ?? DateTime.MinValue;
					this.DateInvoiced = purchase.DateInvoiced ?? DateTime.MinValue;
					this.DateRequired = purchase.DateRequired ?? DateTime.MinValue;
					this.DateExpected = purchase.DateExpected ?? DateTime.MinValue;
					this.DatePaymentDue = purchase.DatePaymentDue ?? DateTime.MinValue;
					this.DatePaid = purchase.DatePaid ?? DateTime.MinValue;
					this.Paid = purchase.Paid.GetValueOrDefault();
					this.PurchaseComments = purchase?.Comments ?? string.Empty;
					this.Status = purchase?.PurchaseStatus?.Description ?? string.Empty;
					this.SupplierRef = purchase?.SupplierRef ?? string.Empty;
					this.SupplierInvoiceNo = purchase?.SupplierInvoiceNo ?? string.Empty;
					this.PurchaseType = purchase?.PurchaseType?.Description ?? string.Empty;
					this.PaymentTerms = purchase?.PaymentTerm?.Description ?? string.Empty;
					this.SerialNumbers = purchase?.SerialNumbers ?? string.Empty;
					this.NotesToSupplier = purchase?.NotesToSupplier ?? string.Empty;
					this.InternalNotes = Purchases.InternalNotes.Notes(purchase_no);
					// A UserId of 0 is shown as "System"; other ids use the user's name, or empty
					// when no user is found.
					if (purchase.UserId == 0)
					{
						this.RaisedBy = "System";
					}
					else
					{
						this.RaisedBy = Users.User(purchase.UserId)?.UserName ?? string.Empty;
					}
					// TotalExTax sums the Maths.RoundedExTaxPrice result per line, while the
					// inc-tax and tax totals come from separate purchase-level calls.
					this.TotalExTax = purchaseDetails.Sum(x => Maths.RoundedExTaxPrice(x.PriceEach, x.Qty));
					this.TotalIncTax = Purchases.Total(purchase_no);
					this.TotalTax = Purchases.Tax(purchase_no);
					this.TotalPaid = Maths.Deposit(payments);
					this.TotalDue = this.TotalIncTax + this.TotalPaid;
					this.TotalItemCount = (decimal)purchaseDetails.Sum(x => x.Qty.GetValueOrDefault());
					// A line's weight counts only when OurSku is made entirely of digits. "123"
					// with product weight 2 and quantity 3 adds 6, while "AB1" or an empty SKU
					// adds 0. A digit string too long for an int makes int.Parse throw
					// OverflowException.
					this.TotalItemWeight = purchaseDetails.Sum(x => string.IsNullOrEmpty(x.OurSku) || !x.OurSku.All(y => char.IsDigit(y))
						? 0.0M
						: ((decimal?)Products.Product(int.Parse(x.OurSku)).Weight ?? 0.0M) * x.Qty.GetValueOrDefault());
					// Each line is counted as wholly received or not: lines of 5 (received) and 3
					// (not received) give 8 - 5 = 3 outstanding.
					this.TotalItemsOutstanding = (decimal)purchaseDetails.Sum(x => x.Qty.GetValueOrDefault()) -
						purchaseDetails.Sum(x => x.Qty.GetValueOrDefault() * (x.Received.GetValueOrDefault() ? 1 : 0));
				}
			}

			/// <summary>
			/// One entry per purchase line, in the order the lines were listed; ProductFieldValue
			/// looks lines up in List.
			/// </summary>
			public class PurchaseProdctsDataCache
			{
				public List<PurchaseProdctDataCache> List;

				public PurchaseProdctsDataCache()
				{
				}

				public PurchaseProdctsDataCache(int PurchaseNo)
				{
					var context = RenvaTraConnector.ContextWithTracking();
					var purchaseDetails = Purchases.PurchaseDetails.List(PurchaseNo, context);
					var payments = Payments.List(PurchaseNo, Payments.PaymentType.Purchase, context);
					List = new List<PurchaseProdctDataCache>();
					foreach (var purchaseDetail in purchaseDetails)
					{
						// The line's stock product is found only when OurSku is all digits; any
						// other SKU becomes 0 with no product. Every product-derived field below
						// then falls back to empty, 0, false or DateTime.MinValue.
						var sku = !string.IsNullOrEmpty(purchaseDetail.OurSku) && purchaseDetail.OurSku.All(x => char.IsDigit(x)) ? int.Parse(purchaseDetail.OurSku) : 0;
						var product = sku > 0 ? Products.Product(sku) : null;
						var categoryId = product?.CategoryId ?? 0;
						var categoryName = categoryId != 0 ? Products.Categories.Category(categoryId)?.Description ?? string.Empty : string.Empty;
						var subcategoryId = product?.SubcategoryId ?? 0;
						var subcategoryName = subcategoryId != 0 ? Products.Categories.Subcategories.Name(subcategoryId) ?? string.Empty : string.Empty;

						// Description prefers the line's own text over the product's.
						// LineTotalExTax rounds the unit price to two places before multiplying,
						// so 12.345 × 4 gives 12.35 × 4 = 49.40, and the ?? applies to the whole
						// product, so a null quantity gives 0. Allocated and Free are still asked
						// for SKU 0 on lines without a stock product.
						List.Add(new PurchaseProdctDataCache
						{
							PurchaseDetailsId = purchaseDetail.PurchaseDetailsId,
							SKU = sku,
							OurStockCode = product?.OurStockCode ?? string.Empty,
							Description = (purchaseDetail?.Description ?? product?.Description) ?? string.Empty,
							Category = categoryName,
							Subcategory = subcategoryName,
							Comments = product?.Comments ?? string.Empty,
							StockLevel = product?.StockLevel ?? 0,
							Discontinued = product?.Discontinued ?? false,
							MinStockLevel = product?.MinStockLevel ?? 0,
							PriceChangeDate = product?.PriceChangeDate ?? DateTime.MinValue,
							SupplierStockCode = product?.SupplierStockCode ?? string.Empty,
							EANCode = product?.EANCode ?? string.Empty,
							OrderAmount = product?.ReorderQty ?? 0,
							ReorderWhenLow = product?.ReorderWhenLow ?? false,
							SupplierName = product?.Supplier?.Name ?? string.Empty,
							LastStockCheck = product?.LastStockCheckDate ?? DateTime.MinValue,
							Weight = ((decimal?)product?.Weight ?? default(decimal)),
							DateAddedToPelviria = product?.DateAddedToPelviria ?? DateTime.MinValue,
							ManuStockCode = product?.ManufacturerStockCode ?? string.Empty,
							TaxName = ((product == null || product.TaxId == null) ? string.Empty : (Tax.Rate((product?.TaxId).GetValueOrDefault())?.TaxDescription)) ?? string.Empty,
							TaxRate = ((decimal?)product?.TaxRate?.Rate) ?? default(decimal),
							Location = ((product == null || product.LocationId == null) ? string.Empty : (Products.Locations.Name((product?.LocationId).GetValueOrDefault(-1)))),
							Condition = ((product == null || product.ConditionId == null) ? string.Empty : (Products.Conditions.Name((product?.ConditionId).GetValueOrDefault(-1)))),
							ConditionNotes = product?.ConditionDescription ?? string.Empty,
							Tags = product?.Tags ?? string.Empty,
							TaxCode = product?.TaxRate?.Code ?? string.Empty,
							Quantity = (int?)purchaseDetail?.Qty ?? 0,
							Allocated = Products.Allocated(sku),
							Free = Products.StockControl.FreeStockLevel(sku, 0),
							Manufacturer = product?.Manufacturer?.Name ?? string.Empty,
							PreviousBuyPriceExTax = Math.Round(product?.CostPrice ?? 0.0M, 2, MidpointRounding.AwayFromZero),
							BuyPriceExTax = Math.Round(purchaseDetail?.PriceEach ?? 0.0M, 2, MidpointRounding.AwayFromZero),
							BuyPriceIncTax = Maths.RoundedIncTaxPrice((purchaseDetail?.PriceEach ?? 0.0M), (purchaseDetail?.VatRate ?? 0.0D), 1),
							LineTotalExTax = Math.Round((purchaseDetail?.PriceEach) ?? 0.0M, 2, MidpointRounding.AwayFromZero) * ((decimal?)purchaseDetail?.Qty) ?? 0.0M,
							LineTotalIncTax = Maths.RoundedIncTaxPrice((purchaseDetail?.PriceEach ?? 0.0M), (purchaseDetail?.VatRate ?? 0.0D), (int?)purchaseDetail?.Qty ?? 0),
							LineTotalTax = Maths.RoundedTaxAmount(purchaseDetail?.PriceEach ?? 0.0M, (purchaseDetail?.VatRate ?? 0.0D), purchaseDetail?.Qty ?? 0),
							OurOrderNo = purchaseDetail?.OurOrderNo ?? 0,
							Received = purchaseDetail?.Received ?? false

						});
					}
				}

				/// <summary>
				/// One purchase line as templates see it; PurchaseDetailsId is the key
				/// "Purchase.Product." fields are matched on.
				/// </summary>
				public class PurchaseProdctDataCache
				{
					public int PurchaseDetailsId { get; set; }
					public int SKU { get; set; }
					public string OurStockCode { get; set; }
					public string Description { get; set; }
					public string Category { get; set; }
					public string Subcategory { get; set; }
					public string Comments { get; set; }
					public int StockLevel { get; set; }
					public bool Discontinued { get; set; }
					public int MinStockLevel { get; set; }
					public DateTime PriceChangeDate { get; set; }
					public string SupplierStockCode { get; set; }
					public string EANCode { get; set; }
					public int OrderAmount { get; set; }
					public bool ReorderWhenLow { get; set; }
					public string SupplierName { get; set; }
					public DateTime LastStockCheck { get; set; }
					public decimal Weight { get; set; }
					public DateTime DateAddedToPelviria { get; set; }
					public string ManuStockCode { get; set; }
					public string TaxName { get; set; }
					public decimal TaxRate { get; set; }
					public string Location { get; set; }
					public string TaxCode { get; set; }
					public int Quantity { get; set; }
					public int Allocated { get; set; }
					public int Free { get; set; }
					public string Manufacturer { get; set; }
					//PurchaseDetails Data
					public decimal PreviousBuyPriceExTax { get; set; }
					public decimal BuyPriceExTax { get; set; }
					public decimal BuyPriceIncTax { get; set; }
					public decimal LineTotalExTax { get; set; }
					public decimal LineTotalIncTax { get; set; }
					public decimal LineTotalTax { get; set; }
					public int OurOrderNo { get; set; }
					public bool Received { get; set; }
					public string Condition { get; set; }
					public string ConditionNotes { get; set; }
					public string Tags { get; set; }
				}
			}

			/// <summary>
			/// Supplier of the purchase with contact details and preformatted address blocks.
			/// </summary>
			public class PurchaseSupplierDataCache
			{
				public int SupplierNo { get; set; }
				public string SupplierName { get; set; }
				public string Address1 { get; set; }
				public string Address2 { get; set; }
				public string Address3 { get; set; }
				public string Town { get; set; }
				public string County { get; set; }
				public string Postcode { get; set; }
				public string Country { get; set; }
				public string Telephone { get; set; }
				public string Fax { get; set; }
				public string ContactName { get; set; }
				public string ContactTelephone { get; set; }
				public string ContactFax { get; set; }
				public string ContactEmail { get; set; }
				public string WebAddress { get; set; }
				public string AccountNo { get; set; }
				public bool CreditAccount { get; set; }
				public string Notes { get; set; }
				public decimal CreditLimit { get; set; }
				public string PaymentTerms { get; set; }
				public string FormattedAddress { get; set; }
				public string FormattedNameAndAddress { get; set; }

				public PurchaseSupplierDataCache()
				{
				}

				/// <summary>
				/// A purchase without a supplier returns early and leaves every property at its
				/// default, which MergeFieldValue still accepts because the object is not null.
				/// </summary>
				public PurchaseSupplierDataCache(int PurchaseNo)
				{
					var context = RenvaTraConnector.ContextWithTracking();
					var purchase = Purchases.Purchase(PurchaseNo);
					if (purchase.SupplierId == null)
					{
						return;
					}
					var supplier = Suppliers.Supplier(purchase.SupplierId.GetValueOrDefault());
					this.SupplierNo = supplier.SupplierId;
					this.SupplierName = supplier.Name;
					this.Address1 = supplier.Address1;
					this.Address2 = supplier.Address2;
					this.Address3 = supplier.Address3;
					this.Town = supplier.Town;
					this.County = supplier.County;
					this.Postcode = supplier.Postcode;
					this.Country = supplier.Country;
					this.Telephone = supplier.TelNo;
					this.Fax = supplier.FaxNo;
					this.ContactName = supplier.ContactName;
					this.ContactTelephone = supplier.ContactTel;
					this.ContactFax = supplier.ContactFax;
					this.ContactEmail = supplier.ContactEmail;
					this.WebAddress = supplier.WebAddress;
					this.AccountNo = supplier.AccountNo;
					this.CreditAccount = supplier.CreditAccount.GetValueOrDefault();
					this.Notes = supplier.Notes;
					this.CreditLimit = supplier.CreditLimit.GetValueOrDefault(0.0M);
					// Null, not an empty string, when the supplier has no payment term.
					this.PaymentTerms = supplier?.PaymentTerm?.Description;
					this.FormattedAddress = Suppliers.FormattedAddress(supplier);
					this.FormattedNameAndAddress = Suppliers.FormattedNameAndAddress(supplier);
				}
			}
		}

	}
}
