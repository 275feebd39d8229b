/*
 * Works out the paid state of an order, and of each instalment in its payment plan, from the
 * amount Deposit returns, and reports whether the order's paid flag changed. Without a plan, the
 * order is paid only when that amount equals the gross total. With a plan, instalments are marked
 * paid while the running gross total stays within that amount, and the last instalment sets the
 * order. A change to the order also sets the public flags and DatePaidInFull for callers to read
 * afterwards.
 */
using System;
using System.Collections.Generic;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;

namespace Pelviria.Pro.WPF.Classes.Orders
{
    public class OrderPaidLogicHandler : IOrderPaidLogicHandler
    {
        private readonly IOrdersDynamic _ordersModel;
        private readonly IInstalments _instalmentsModel;
        private readonly IPayments _paymentsModel;

        public OrderPaidLogicHandler(IOrdersDynamic ordersModel, IInstalments instalmentsModel, IPayments paymentsModel)
        {
            _ordersModel = ordersModel;
            _instalmentsModel = instalmentsModel;
            _paymentsModel = paymentsModel;
        }

        /// <summary>
        /// This class only ever sets these to true, so they stay set across later DoPaidLogic calls
        /// on the same instance.
        /// </summary>
        public bool OrderChangedToPaid { get; set; }
        public bool OrderChangedToNotPaid { get; set; }
        public DateTime? DatePaidInFull { get; set; }

        public bool DoPaidLogic(Order order)
        {
            var deposit = _ordersModel.Deposit(order.OrderNo);

            if (order.PaymentPlanId == null)
            {
                if (deposit == order.GrossTotal)
                {
                    return UpdateOrderPaidStatus(order, true);
                }
                return UpdateOrderPaidStatus(order, false);
            }

            var instalments = _instalmentsModel.Get(order.PaymentPlanId.Value);

            decimal totalPaid = 0.0M;

            foreach (var instalment in instalments)
            {
                totalPaid = totalPaid + (instalment.Gross ?? 0.0M);

                if (totalPaid <= deposit)
                {
                    UpdateInstalmentPaidStatus(instalment, true);

                    // The loop ends at the last instalment, so any instalments listed after it are
                    // not touched.
                    if (_instalmentsModel.IsLastInstalment(instalment.InstalmentId))
                    {
                        return UpdateOrderPaidStatus(order, true);
                    }

                    continue;
                }

                UpdateInstalmentPaidStatus(instalment, false);

                if (_instalmentsModel.IsLastInstalment(instalment.InstalmentId))
                {
                    return UpdateOrderPaidStatus(order, false);
                }
            }

            // Reached when no instalment reports itself as the last, including an empty plan. The
            // order is then left unchanged.
            return false;
        }

        private bool UpdateOrderPaidStatus(Order order, bool paid)
        {
            if (order.Paid.GetValueOrDefault() == paid)
            {
                return false;
            }

            order.Paid = paid;

            // Taken from the order's final payment, and null when there is none. It is recorded
            // even when the order becomes unpaid, although DatePaid is then cleared.
            DatePaidInFull = _paymentsModel.FinalPayment(order.OrderNo)?.PaymentDate;

            order.DatePaid = paid ? DatePaidInFull : (DateTime?)null;

            if (paid)
            {
                OrderChangedToPaid = true;
            }
            else
            {
                OrderChangedToNotPaid = true;
            }

            return true;
        }

        private void UpdateInstalmentPaidStatus(Instalment instalment, bool paid)
        {
            if (instalment.Paid.GetValueOrDefault() == paid)
            {
                return;
            }

            instalment.Paid = paid;
            // Instalments take the current time as their paid date, whereas the order uses the
            // final payment date.
            instalment.DatePaid = paid ? DateTime.Now : (DateTime?)null;

            _instalmentsModel.Update(instalment);
        }
    }
}
