/*
 * Sets the invoiced flag of an order, and of each instalment in its payment plan, from the amount
 * Deposit returns for that order. Without a plan, the order counts as invoiced only when that
 * amount equals the gross total. With a plan, instalment gross amounts are summed in the order Get
 * returns them, and each instalment is invoiced while the running total stays within the amount.
 * The result for the last instalment decides the order's flag. Instalment changes are saved
 * through Update, while the order is changed only in memory.
 */
using System;
using System.Collections.Generic;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;

namespace Pelviria.Pro.WPF.Classes.Orders
{
    public class OrderInvoicedPosLogicHandler : IOrderInvoicedPOSLogicHandler
    {
        private readonly IOrdersDynamic _ordersModel;
        private readonly IInstalments _instalmentsModel;

        public OrderInvoicedPosLogicHandler(IOrdersDynamic ordersModel, IInstalments instalmentsModel)
        {
            _ordersModel = ordersModel;
            _instalmentsModel = instalmentsModel;
        }

        public void DoInvoicedLogic(Order order)
        {
            var deposit = _ordersModel.Deposit(order.OrderNo);

            if (order.PaymentPlanId == null)
            {
                if (deposit == order.GrossTotal)
                {
                    UpdateOrderInvoicedStatus(order,true);
                    return;
                }
                UpdateOrderInvoicedStatus(order,false);
                return;
            }

            var instalments = _instalmentsModel.Get(order.PaymentPlanId.Value);

            decimal totalInvoiced = 0.0M;

            foreach (var instalment in instalments)
            {
                // Example: instalments of 100, 100 and 100 against 250 give running totals of 100,
                // 200 and 300. The first two are invoiced; the last one is not, and so neither is
                // the order. A null gross counts as 0.
                totalInvoiced = totalInvoiced + (instalment.Gross ?? 0.0M);

                if (totalInvoiced <= deposit)
                {
                    UpdateInstalmentInvoicedStatus(instalment, true);

                    if (_instalmentsModel.IsLastInstalment(instalment.InstalmentId))    
                    {
                        UpdateOrderInvoicedStatus(order, true);
                    }
                    continue;
                }

                UpdateInstalmentInvoicedStatus(instalment,false);
                if (_instalmentsModel.IsLastInstalment(instalment.InstalmentId))
                {
                    UpdateOrderInvoicedStatus(order,false);
                }
            }
        }

        /// <summary>
        /// A null Invoiced counts as false. Returns whether anything changed, and sets or clears
        /// the invoice date together with the flag.
        /// </summary>
        private bool UpdateOrderInvoicedStatus(Order order, bool paid)
        {
            if (order.Invoiced.GetValueOrDefault() == paid)
            {
                return false;
            }

            order.Invoiced = paid;
            order.DateInvoiced = paid ? DateTime.Now : (DateTime?) null;

            return true;
        }

        private void UpdateInstalmentInvoicedStatus(Instalment instalment, bool paid)
        {
            if (instalment.Invoiced.GetValueOrDefault() == paid)
            {
               return;
            }

            instalment.Invoiced = paid;
            instalment.DateInvoiced = paid ? DateTime.Now : (DateTime?) null;

            _instalmentsModel.Update(instalment);
        }
    }
}
