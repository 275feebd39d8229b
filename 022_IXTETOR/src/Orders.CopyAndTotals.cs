/*
 * Copies an existing order into a new quote with repriced lines, and provides order search, saving
 * and total lookups. Every public method takes an optional context, creates a tracking one when
 * none is passed, and rethrows any failure through Exceptions.TranslatedException. Copy saves the
 * new header first to obtain its OrderNo, then adds the lines and user assignments, saves again,
 * and finally calls RemapOrderDetailParentIds to repoint parent links at the new lines. Most
 * totals come from service operations called by relative URI, while ReturnsTotal and Deposit are
 * computed here from loaded rows.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Pelviria.Shared.Accounts.Export;
using IXTETOR.db;

namespace IXTETOR
{
    public static partial class Orders
    {
        public static int Copy(int sourceOrderNo, int userId, PelviriaEntities ctx = null)
        {
            try
            {
                // Passing a context lets the whole copy share the caller's unit of work; otherwise
                // a fresh tracking context is used for every save below.
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                Order sourceOrder = Order(sourceOrderNo);
                Order newOrder = new Order();
                newOrder.StatusId = (int)Statuses.SystemReservedStatuses.QuoteInProgress;
                newOrder.RaisedBy = userId;
                newOrder.DatePlaced = DateTime.Now;
                newOrder.Invoiced = false;
                newOrder.Paid = false;
                // For example, copying order 1042 gives the comment "Copy of 1042".
                newOrder.Comments = "Copy of " + sourceOrderNo;
                // Trade margins follow the customer's current trade flag, and the line prices
                // below follow the same flag.
                newOrder.UseTradeMargins = Customers.IsTradeCustomer(sourceOrder.CustomerId.GetValueOrDefault());

                // The customer is resolved through its customer number to whatever ActiveCustomer
                // returns, and the new order takes that record's CustomerId rather than the
                // source's CustomerId directly.
                Customer newCustomer = Customers.ActiveCustomer(Customers.CustomerNo(sourceOrder.CustomerId.GetValueOrDefault()));
                // Falls back to the system's default payment terms when the customer has none set.
                newOrder.PaymentTermsId = newCustomer.DefaultPaymentTerms ?? Payments.Terms.Default().PaymentTermsId;

                newOrder.CustomerId = newCustomer.CustomerId;
                newOrder.OrderTypeId = sourceOrder.OrderTypeId;
                newOrder.TaxCalculationMethod = sourceOrder.TaxCalculationMethod;
                // Header totals and discounts are copied as they stand, while each line's unit
                // price below is recalculated from the current product.
                newOrder.NetTotal = sourceOrder.NetTotal;
                newOrder.TaxTotal = sourceOrder.TaxTotal;
                newOrder.GrossTotal = sourceOrder.GrossTotal;
                newOrder.DiscountPercentageGross = sourceOrder.DiscountPercentageGross;
                newOrder.DiscountFixedGross = sourceOrder.DiscountFixedGross;
                newOrder.AutoPurchase = sourceOrder.AutoPurchase;

                ctx.AddToOrders(newOrder);
                // The header is saved before any line is built, so that OrderNo is available for
                // the lines and for the free stock check.
                ctx.SaveChanges();
                int newOrderNo = newOrder.OrderNo;

                // This query is deferred; it is enumerated here and again by ToList when the
                // parent links are remapped, and it filters on the source order, so the new lines
                // never appear in it.
                var orders = ctx.OrderDetails.Where(o => o.OrderNo == sourceOrderNo);

                foreach (var i in orders)
                {
                    OrderDetail newOrderDetail = new OrderDetail();

                    // BuyPrice comes from the product's current cost price, not from the source
                    // line.
                    Product product = Products.Product(i.Sku.GetValueOrDefault());
                    newOrderDetail.BuyPrice = product.CostPrice;
                    newOrderDetail.Comments = i.Comments;

                    // A discontinued product replaces the copied line comment with the warning
                    // text.
                    if (Products.Discontinued(i.Sku.GetValueOrDefault()))
                    {
                        newOrderDetail.Comments = "WARNING! Item Discontinued!";
                    }
                    newOrderDetail.Qty = i.Qty;
                    newOrderDetail.TaxRate = i.TaxRate;
                    newOrderDetail.TaxId = i.TaxId;
                    newOrderDetail.Spare = i.Spare;

                    //determine which RRP to apply - retail or trade - and calculate the unitprice accordingly
                    if (newOrder.UseTradeMargins.GetValueOrDefault())
                    {
                        // A missing cost price counts as zero, and a missing margin takes the
                        // default value of its type.
                        newOrderDetail.UnitPrice = Maths.SellPrice(product.CostPrice.GetValueOrDefault(0.0m),
                            product.TradeMargin.GetValueOrDefault(), true);
                    }
                    else
                    {
                        newOrderDetail.UnitPrice = Maths.SellPrice(product.CostPrice.GetValueOrDefault(0.0m),
                            product.RetailMargin.GetValueOrDefault(), true);
                    }

                    // A null stock level counts as zero, so such a line also goes to Purchasing.
                    if (product.StockLevel.GetValueOrDefault() == 0)
                    {
                        //zero stock product, no scan-through, mark as backorder
                        newOrderDetail.StatusId = (int)OrderDetails.OrderDetailStatuses.Purchasing;
                    }
                    else if (Config.Products.StockControlMode == Config.Products.StockControlModes.scmAutomatic && (Products.Allocatable(i.Sku.GetValueOrDefault()) && Products.StockControl.FreeStockLevel(i.Sku.GetValueOrDefault(), newOrderNo) <= 0))
                    {
                        //no free stock, mark as backorder
                        newOrderDetail.StatusId = (int)OrderDetails.OrderDetailStatuses.Purchasing;
                    }
                    else
                    {
                        //new line added, this must be picked
                        newOrderDetail.StatusId = (int)OrderDetails.OrderDetailStatuses.Picking;
                    };

                    //add line
                    newOrderDetail.OrderNo = newOrderNo;
                    // A null Sku on the source line is stored as 0 on the copy.
                    newOrderDetail.Sku = i.Sku.GetValueOrDefault();
                    newOrderDetail.SortOrder = i.SortOrder;
                    // At this point ParentId still holds an OrderDetailsId from the source order;
                    // it is replaced after the lines are saved.
                    newOrderDetail.ParentId = i.ParentId;
                    newOrderDetail.AssemblyId = i.AssemblyId;
                    newOrderDetail.AutoPurchase = i.AutoPurchase;
                    ctx.AddToOrderDetails(newOrderDetail);
                }

                var sourceAssignments = Assignments.List(sourceOrderNo, ctx);

                foreach (var assignment in sourceAssignments)
                {
                    // The new order is assigned to the same users as the source order.
                    Assignments.Assign(newOrderNo, assignment.Userid, ctx);
                }

                // This save gives the new lines their OrderDetailsId values, which the remap step
                // needs.
                ctx.SaveChanges();
                RemapOrderDetailParentIds(newOrderNo, orders.ToList(), ctx);

                return newOrderNo;
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        /// <summary>
        /// Maps each parent link by position: it finds the index of the source line whose
        /// OrderDetailsId equals the new line's ParentId, then takes the new line at that same
        /// index. For example, with source ids [501, 502, 503] and new ids [610, 611, 612], a
        /// ParentId of 501 gives index 0 and becomes 610. This relies on both sequences coming back
        /// in matching order. When no source line matches, FirstOrDefault yields null, IndexOf
        /// returns -1, and the list index throws ArgumentOutOfRangeException.
        /// </summary>
        private static void RemapOrderDetailParentIds(int newOrderNo, List<OrderDetail> originalOrderDetails, PelviriaEntities ctx)
        {
            var newOrderDetails = ctx.OrderDetails.Where(o => o.OrderNo == newOrderNo);

            foreach (var newOrderDetail in newOrderDetails)
            {
                if (newOrderDetail.ParentId != null)
                {
                    int originalOrderDetailIndex = originalOrderDetails.IndexOf(originalOrderDetails.FirstOrDefault(x => x.OrderDetailsId == newOrderDetail.ParentId));
                    newOrderDetail.ParentId = newOrderDetails.ToList()[originalOrderDetailIndex].OrderDetailsId;
                    ctx.UpdateObject(newOrderDetail);
                }
            }
            // All updated parent links are written in a single save.
            ctx.SaveChanges();
        }

        public static List<OrdersPickerData> ListPicker(string searchPhrase, PelviriaEntities ctx = null)
        {
            try
            {
                if(ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // The same phrase is used both as an order number and as text, so one search box
                // serves both.
                var intSearchPhrase = Helpers.ToInteger(searchPhrase);

                // Matches the order number, partial first name, surname or company, or an exact
                // "First Surname". Only orders whose status type is "Active", or "Complete" but
                // not paid (a null Paid counts as unpaid), are kept, newest first.
                var list =
                    (from o in ctx.Orders
                    where (o.OrderNo == intSearchPhrase
                           || o.Customer.FirstName.Contains(searchPhrase)
                           || o.Customer.Surname.Contains(searchPhrase)
                           || o.Customer.FirstName + " " + o.Customer.Surname == searchPhrase
                           || o.Customer.Company.Contains(searchPhrase))
                          && (o.OrderStatus.OrderStatusType.Description == "Active" || (o.OrderStatus.OrderStatusType.Description == "Complete" && o.Paid != true))
                    orderby o.OrderNo descending
                        select new
                        {
                            o.OrderNo,
                            o.Customer,
                            o.DatePlaced,
                            OrderStatus = o.OrderStatus.Description,
                            User = o.RaisedByUser
                        }).ToList();

                // The second projection runs in memory, so a missing customer or user becomes an
                // empty string instead of failing. For example, Jo and Smith give the FullName "Jo
                // Smith".
                return list.Select(o => new OrdersPickerData
                        {
                            OrderNo = o.OrderNo,
                            FullName = o.Customer == null ? string.Empty : o.Customer.FirstName + " " + o.Customer.Surname,
                            Company = o.Customer == null ? string.Empty : o.Customer.Company,
                            DatePlaced = o.DatePlaced,
                            OrderStatus = o.OrderStatus,
                            Username = o.User == null ? string.Empty : o.User.UserName
                        }).ToList();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static void Update(Order order, PelviriaEntities ctx = null)
        {
            try
            {
                if(ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Control characters are removed from the comments before the order is saved.
                order.Comments = order.Comments.StripControlChars();
                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static int Add(Order order, PelviriaEntities ctx = null)
        {
            try
            {
                if(ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                order.Comments = order.Comments.StripControlChars();
                ctx.AddToOrders(order);
                ctx.SaveChanges();
                // OrderNo is read after SaveChanges, once the store has assigned it.
                return order.OrderNo;
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static decimal Total(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if(ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // The service operation is addressed relative to the context's base URI;
                // SingleOrDefault gives 0 when no value comes back.
                var uri = "Order_GrossTotal?orderNo=" + orderNo;
                return ctx.Execute<decimal>(new Uri(uri, UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
        
        /// <summary>
        /// Calls the discount-adjusted gross total operation; as with Total, an empty result gives
        /// 0.
        /// </summary>
        public static decimal GrossTotalLessDiscounts(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                var uri = "Order_GrossTotalLessDiscounts?orderNo=" + orderNo;
                return ctx.Execute<decimal>(new Uri(uri, UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static decimal ReturnsTotal(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Order number 0 returns zero before any order lookup.
                if(orderNo == 0) { return 0.0m; }

                var order = Order(orderNo);
                
                // Only lines with a negative quantity count as returns, and null price, Sku,
                // quantity or tax rate becomes zero.
                var orderDetails = from od in ctx.OrderDetails
                                   where od.OrderNo == orderNo && od.Qty < 0
                                   select new Totaliser.GenericItem
                                   {
                                       Price = od.UnitPrice ?? 0.0m,
                                       SKU = od.Sku ?? 0,
                                       Quantity = (decimal)(od.Qty ?? 0.0f),
                                       TaxPercentage = (decimal)(od.TaxRate ?? 0.0)
                                   };

                // The Totaliser uses the order's own tax calculation mode and its fixed and
                // percentage discounts, so these apply to the returned lines as well.
                var t = new Totaliser((Config.Finance.TaxcalculationModes)(order.TaxCalculationMethod),
                    order.DiscountFixedGross.GetValueOrDefault(), 
                    order.DiscountPercentageGross.GetValueOrDefault());

                foreach (var o in orderDetails) { t.AddItem(o); }

                return t.GrossTotal();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static decimal Tax(int orderNo, int taxId, PelviriaEntities ctx = null)
        {
            try
            {
                if(ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Returns the tax for one tax id on the order, as computed by the service
                // operation.
                var uri = $"Order_GetOrderTaxByTaxId?orderNo={orderNo}&taxId={taxId}";
                return ctx.Execute<decimal>(new Uri(uri, UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static List<TaxRatesCacheItem> TaxAmounts(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // The operation returns a JSON string holding the per-tax-id amounts.
                var uri = "Order_GetOrderTaxAmountsByTaxId?OrderNo=" + orderNo;
                string result = ctx.Execute<string>(new Uri(uri, UriKind.Relative)).SingleOrDefault();
                // A missing result is passed back as null rather than as an empty list.
                if (result == null) return null;

                return (List<TaxRatesCacheItem>)Helpers.DeserialiseFromJson<List<TaxRatesCacheItem>>(result);
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static decimal Deposit(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Only sale payments are counted, linked to the order through OurRef.
                var payments = ctx.Payments.Where(x => x.OurRef == orderNo && x.PaymentTypeId == (int)Payments.PaymentType.Sale).ToList();
                // Each payment adds MoneyIn and subtracts MoneyOut, with null amounts as zero; for
                // example, 100 in and 20 out gives 80. No matching payments sum to 0.
                return payments.Sum(d => (d.MoneyIn ?? 0.0m) + ((d.MoneyOut ?? 0.0m) * -1));
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static decimal Discount(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Returns the order's gross discount as computed by the service operation; an
                // empty result gives 0.
                var uri = "Order_GrossDiscount?orderNo=" + orderNo;
                return ctx.Execute<decimal>(new Uri(uri, UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static int MaxOrderNo(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Returns -1 when there are no orders at all.
                return (from o in ctx.Orders orderby o.OrderNo descending select new { o.OrderNo }).FirstOrDefault()?.OrderNo ?? -1;
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static DateTime? DateOfEarliestOrder(PelviriaEntities ctx = null)
        {
            try
            {
                if(ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // Orders without a DateOrdered are skipped, and the result is null when no order
                // has one.
                DateTime? earliestOrderDate = (from o in ctx.Orders where (o.DateOrdered != null) orderby o.DateOrdered select new { o.DateOrdered }).FirstOrDefault()?.DateOrdered;

                return earliestOrderDate;
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
    }
}
