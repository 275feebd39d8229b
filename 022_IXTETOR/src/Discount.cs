namespace IXTETOR
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Data;
    using System.Data.Entity;
    using System.Data.Entity.Core.Objects;
    using System.Data.Entity.Infrastructure;
    using IXTETOR.db;

    /// <summary>
    /// Class to handle the discount for loyalty points
    /// </summary>
    public static class Discount
    {
        #region Methods


        /// <summary>
        /// Remove all hidden loyalt points from order
        /// </summary>
        public static void DeleteHiddenLoyaltyPointsProducts(int orderNo, PelviriaEntities ctx = null)
        {
            // Deletes every line of the given order whose Sku is -100. The single SaveChanges at
            // the end commits all the deletions together.
            try
            {
                // With no context supplied, a new tracking context is created for this call only.
                // Its changes are not visible through any context the caller holds.
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();
                // ToList materialises the matches before deleting, so the query is not being
                // enumerated while objects are marked for deletion. SaveChanges still runs when
                // nothing matches.
                foreach (var item in ctx.OrderDetails.Where(od=>od.Sku == -100 && od.OrderNo == orderNo).ToList())
                {
                    ctx.DeleteObject(item); 
                }
                ctx.SaveChanges(); 
            }
            catch (Exception ex)
            {
                // Every failure, including one from SaveChanges, reaches the caller only as the
                // translated exception.
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Public class to handle loyalty points
        /// </summary>
        public static class LoyaltyPoints
        {
            /// <summary>
            /// Returns the number of available loyalty points owned by a customer
            /// </summary>
            /// <param name="customerNo">Number of the customer whom you are querying</param>
            /// <param name="ctx">Optional ontext in which to resolve the domain service method</param>
            /// <returns>Number of loyalty points the customer owns</returns>
            public static decimal AvailableLoyaltyPoints(int customerNo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Timeout is in seconds (300 = five minutes). It stays set on a context the
                    // caller passed in.
                    ctx.Timeout = 300;

                    // Calls a server-side service operation. SingleOrDefault gives 0 when the
                    // response is empty and throws if more than one value comes back.
                    return ctx.Execute<decimal>(new Uri(string.Format("Discount_LoyaltyPoints?CustomerNo={0}",
                                    customerNo.ToString()), UriKind.Relative)).SingleOrDefault();


                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }

            /// <summary>
            /// Returns the monetary value in £ of the number of available loyalty points owned by a customer
            /// </summary>
            /// <param name="customerNo">Number of the customer whom you are querying</param>
            /// <param name="ctx">Optional ontext in which to resolve the domain service method</param>
            /// <returns>Monetary value of the loyalty points the customer owns</returns>
            public static decimal AvailableLoyaltyPointsMoneyValue(int customerNo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    ctx.Timeout = 300;

                    // Same pattern as AvailableLoyaltyPoints. The points-to-money conversion
                    // happens on the server, not here.
                    return ctx.Execute<decimal>(new Uri(string.Format("Discount_LoyaltyPointsMoneyValue?CustomerNo={0}",
                                    customerNo.ToString()), UriKind.Relative)).SingleOrDefault();

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }


            /// <summary>
            /// Update the loyalty point
            /// </summary>
            /// <param name="loyaltyPoint">Loyalty point entity to updated</param>
            /// <param name="ctx">The context in which to perform the update</param>
            public static void Update(LoyaltyPoint loyaltyPoint, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    // The entity must already be tracked by this context for UpdateObject to
                    // apply. Passing the context the entity was loaded from avoids that failure.
                    ctx.UpdateObject(loyaltyPoint);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Does the customer have any points to redeem
            /// </summary>
            public static bool HasPoints(int customerNo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    // The same context is passed on, so no second context is created. Zero or
                    // negative balances count as having no points.
                    return LoyaltyPoints.AvailableLoyaltyPoints(customerNo, ctx) > 0 ? true : false;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }


            /// <summary>
            /// Adds loyalty points for a customer.
            /// The points expire after the configured number of days.
            /// </summary>
            /// <param name="customerNo">Customer number</param>
            /// <param name="points">Points to be added</param>
            public static void Add(int customerNo, decimal points, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    // Zero and negative amounts are ignored silently, with no row written.
                    if (points <= 0)
                        return;
                    // The cast truncates, so 12.9 stores 12 points. An amount such as 0.5 passes
                    // the check above but stores a row with 0 points. Expiry is Now plus
                    // Config.DiscountLoyaltyPointsExpiryDays, read separately from CreationDate.
                    Add(new LoyaltyPoint
                    {
                        CustomerNo = customerNo,
                        Points = (int)points,
                        Redeemed = 0,
                        CreationDate = System.DateTime.Now,
                        ExpiryDate = DateTime.Now.AddDays(Config.DiscountLoyaltyPointsExpiryDays),
                    }, ctx);


                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Add a LoyaltyPoint
            /// </summary>
            public static void Add(LoyaltyPoint loyaltyPoint, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    // The insert is sent immediately by SaveChanges. When several calls share a
                    // context, each call commits on its own.
                    ctx.AddToLoyaltyPoints(loyaltyPoint);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }


            /// <summary>
            /// Deduct the number of points from the Customer's Loyalty Points 
            /// </summary>
            /// <param name="customerNo">Customer Id</param>
            /// <param name="points">Number of points to deduct</param>
            public static void DeductPoints(int customerNo, decimal points, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    // The trailing "m" makes the value a decimal literal in the request URI. The
                    // number is formatted with the current culture, so 12.5 becomes "12.5m".
                    var parms = string.Format("Discount_DeductLoyaltyPoints?customerNo={0}&points={1}m", customerNo, points);
                    // The returned string is not read; only a failure from the call reaches the
                    // caller.
                    ctx.Execute<string>(new Uri(parms, UriKind.Relative));
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Applies a discount to the order using the money value of the loyalty points
            /// </summary>
            /// <param name="orderNo">Number of the order to discount</param>
            /// <param name="pointsMoneyValue">Money value of the points to redeem</param>
            /// <param name="saveToDatabase">Whether the discount is saved</param>
            /// <returns>The order details after the discount</returns>
            public static List<OrderDetail> ApplyLoyaltyDiscountToOrder(int orderNo, decimal pointsMoneyValue, bool saveToDatabase = true, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    // saveToDatabase is sent as 1 or 0, and the decimal uses the same "m" suffix
                    // form as DeductPoints. The discount itself is worked out on the server.
                    var parms = string.Format("Discount_ApplyLoyaltyDiscountToOrder?orderNo={0}&pointsMoneyValue={1}m&saveToDatabase={2}", orderNo, pointsMoneyValue,saveToDatabase ? "1":"0");

                    // The server answers with one JSON string holding the order lines. Only the
                    // first element of the response is deserialised.
                    return Helpers.DeserialiseFromJson<List<OrderDetail>>(ctx.Execute<string>(new Uri(parms, UriKind.Relative)).FirstOrDefault()) as List<OrderDetail>;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Converts the money value of the loyalty points redeem into tradeable points
            /// </summary>
            /// <param name="moneyValue">Money value in £</param>
            /// <returns>Tradeable points value</returns>
            public static decimal MoneyValueToPoints(decimal moneyValue, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    // Plain division by the configured earn value. For example, £5 at an earn
                    // value of 0.01 gives 500 points. A zero earn value throws
                    // DivideByZeroException, which is rethrown translated. The result is not
                    // rounded.
                    return moneyValue / Config.DiscountLoyaltyPointsEarnValue;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Loyalty cards
            /// </summary>
            public static class Cards
            {
                /// <summary>
                /// Returns a loyalty card
                /// </summary>
                public static LoyaltyCard Card(string loyaltyCardNumber, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();
                        // Returns null when no card has this exact number.
                        return ctx.LoyaltyCards.FirstOrDefault(x => x.LoyaltyCardNo == loyaltyCardNumber);
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Returns the list of loyalty cards for a customer
                /// </summary>
                public static List<LoyaltyCard> List(int customerNo, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();
                        return ctx.LoyaltyCards.Where(x => x.CustomerNo == customerNo).ToList();
                    }
                    catch (Exception ex)
                    {

                        throw Exceptions.TranslatedException(ex);
                    }
                }


                /// <summary>
                /// Adds a new loyalty card
                /// </summary>
                public static string Add(string loyaltyCardNumber, int customerNo, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();
                        // The duplicate check and the insert are separate round trips. A card
                        // added elsewhere between them is not detected here.
                        if (!ctx.LoyaltyCards.Where(lc => lc.LoyaltyCardNo == loyaltyCardNumber || lc.LoyaltyCardNo == loyaltyCardNumber).ToList().Any())
                        {
                            var card = new LoyaltyCard
                            {
                                LoyaltyCardNo = loyaltyCardNumber,
                                DateIssued = DateTime.Now,
                                CustomerNo = customerNo,
                            };
                            ctx.AddToLoyaltyCards(card);
                            ctx.SaveChanges();
                            // The caller gets the card number on insert and string.Empty when the
                            // number already exists.
                            return card.LoyaltyCardNo; 
                        }
                        return string.Empty;
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }


                /// <summary>
                /// Delete a loyalty card
                /// </summary>
                /// <param name="loyaltyCardNumber">Loylaty card to delete</param>
                /// <param name="ctx">Pelviria entity context</param>
                public static void Delete(string loyaltyCardNumber, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();
                        // Card returns null for an unknown number, so DeleteObject then fails and
                        // the failure surfaces translated.
                        var loyaltyCrard = Cards.Card(loyaltyCardNumber,ctx);
                        ctx.DeleteObject(loyaltyCrard);
                        ctx.SaveChanges();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }


                }

            } // end class

        } // end class


        #endregion
    }
}
