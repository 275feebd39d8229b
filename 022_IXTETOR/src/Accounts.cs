/*
 * Data-access helpers for finance records. They list and add payment accounts, read credit control
 * actions, and read, add, update and delete the till-to-payment-account routes stored for each
 * till computer. Every method accepts an optional PelviriaEntities context; when none is given it
 * opens a new tracked one through RenvaTraConnector, so a caller can pass one context to several
 * calls and share tracked objects between them. Writes are committed by a SaveChanges call inside
 * the same method. Any exception is passed through Exceptions.TranslatedException, and its result
 * is thrown in place of the original.
 */
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IXTETOR
{
    public static class Finance
    {
        public static class Accounts
        {
            #region Payment Accounts

            public static class PaymentAccounts
            {
                /// <summary>
                /// Returns the accounts whose Active flag equals the argument, so true and false
                /// give two separate lists. Ordering is applied before the filter, but the result
                /// still comes back sorted by Description.
                /// </summary>
                public static List<PaymentAccount> List(bool Active, PelviriaEntities ctx = null)
                {
                    try
                    {
                        // A context created here is neither returned nor disposed by this method.
                        if (ctx == null)
                        {
                            ctx = RenvaTraConnector.ContextWithTracking();
                        }

                        return ctx.PaymentAccounts
                            .OrderBy(pa => pa.Description)
                            .Where(pa => pa.Active == Active)
                            .ToList();
                    }
                    catch(Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Inserts the account and returns its PaymentAccountId, read after SaveChanges so
                /// that any key assigned by the save is what comes back.
                /// </summary>
                public static int Add(PaymentAccount paymentAccount, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                        {
                            ctx = RenvaTraConnector.ContextWithTracking();
                        }

                        ctx.AddToPaymentAccounts(paymentAccount);
                        ctx.SaveChanges();

                        return paymentAccount.PaymentAccountId;
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

            }

            #endregion

            #region Credit Control

            public static class CreditControl
            {
                /// <summary>
                /// Returns every credit control action, with no filter or ordering.
                /// </summary>
                public static List<CreditControlAction> Actions(PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                        {
                            ctx = RenvaTraConnector.ContextWithTracking();
                        }

                        return ctx.CreditControlActions.ToList();

                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
            }

            #endregion

            #region Routing

            public static class Routing
            {
                /// <summary>
                /// Returns only the routes whose TillComputerId matches, so each till computer has
                /// its own set; an id with no routes gives an empty list.
                /// </summary>
                public static List<TillPaymentAccountRouting> Routes(int ComputerId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                        {
                            ctx = RenvaTraConnector.ContextWithTracking();
                        }

                        return ctx.TillPaymentAccountRoutings
                             .Where(t => t.TillComputerId == ComputerId)
                             .ToList();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                public static List<TillPaymentAccountRouting> List(PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                        {
                            ctx = RenvaTraConnector.ContextWithTracking();
                        }

                        // The identity Select keeps every route row, so nothing is filtered.
                        return ctx.TillPaymentAccountRoutings
                             .Select(t => t)
                             .ToList();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Inserts one route and returns the same object after saving, so the caller sees
                /// any values the save filled in.
                /// </summary>
                public static TillPaymentAccountRouting Add(TillPaymentAccountRouting Routing, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                        {
                            ctx = RenvaTraConnector.ContextWithTracking();
                        }

                        ctx.AddToTillPaymentAccountRoutings(Routing);
                        ctx.SaveChanges();

                        return Routing;
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Queues every route before a single SaveChanges, so the whole batch goes in one
                /// save; an empty list still calls SaveChanges with nothing pending.
                /// </summary>
                public static void Add(List<TillPaymentAccountRouting> routes, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                        {
                            ctx = RenvaTraConnector.ContextWithTracking();
                        }

                        routes.ForEach(r =>
                        {
                            ctx.AddToTillPaymentAccountRoutings(r);
                        });

                        ctx.SaveChanges();

                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Removes every route that belongs to the given till computer.
                /// </summary>
                public static void Delete(int ComputerId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                        {
                            ctx = RenvaTraConnector.ContextWithTracking();
                        }

                        // The routes are loaded through the same ctx so that the objects passed to
                        // DeleteObject are tracked by the context that saves them; routes loaded
                        // through another context would be unknown to this one.
                        var routes = Routes(ComputerId, ctx);
                        foreach (var r in routes)
                        {
                            ctx.DeleteObject(r);
                        }

                        // When no routes matched, nothing was marked and the save has no changes
                        // to send.
                        ctx.SaveChanges();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Marks each route as modified and saves them together. UpdateObject acts on
                /// objects the context tracks, so routes loaded through another context need that
                /// context passed in.
                /// </summary>
                public static void Update(List<TillPaymentAccountRouting> Routes, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                        {
                            ctx = RenvaTraConnector.ContextWithTracking();
                        }

                        Routes.ForEach(r =>
                        {
                            ctx.UpdateObject(r);
                        });

                        ctx.SaveChanges();

                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
            }

            #endregion
        }
    }
}
