/*
 * Marks either a whole order or one of its instalments as invoiced, stamping the local time and
 * saving through the order or instalment model. Orders without a payment plan are marked directly.
 * For planned orders the given instalment is marked, and the order follows only when the model
 * reports that instalment as the last. The result is true only when the order's own invoiced flag
 * changes.
 */
using System;
using System.Collections.Generic;
using IXTETOR.db;

namespace Pelviria.Pro.WPF.Classes.Orders
{
    public class AutoInvoiceMarker : IAutoInvoiceMarker
    {
        private readonly IXTETOR.DAL.Interfaces.IOrdersDynamic _ordersModel;
        private readonly IXTETOR.DAL.IInstalments _instalmentsModel;

        public AutoInvoiceMarker(IXTETOR.DAL.Interfaces.IOrdersDynamic ordersModel, IXTETOR.DAL.IInstalments instalmentsModel)
        {
            _ordersModel = ordersModel;
            _instalmentsModel = instalmentsModel;
        }

        public bool MarkOrderOrInstalmentAsInvoiced(int orderNo, int? instalmentId)
        {
            //Get our order
            Order order = _ordersModel.GetOrder(orderNo);

            //Check to see if we are using instalments
            if (order.PaymentPlanId == null)
            {
                return UpdateOrderInvoicedStatus(order);
            }

            // A payment-plan order needs an instalment id; without one nothing is written.
            if (instalmentId == null)
            {
                return false;
            }

            Instalment instalment = _instalmentsModel.GetInstalment(instalmentId.Value);
            // An instalment that is already invoiced is left alone and the call returns false, so
            // a repeat call cannot re-stamp it or the order.
            if (instalment.Invoiced.GetValueOrDefault() == false)
            {
                instalment.Invoiced = true;
                instalment.DateInvoiced = DateTime.Now;
                _instalmentsModel.Update(instalment);

                if (_instalmentsModel.IsLastInstalment(instalmentId.Value))
                {
                    return UpdateOrderInvoicedStatus(order);
                }
            }

            return false;
        }

        private bool UpdateOrderInvoicedStatus(Order order)
        {
            // Null counts as not invoiced; an already invoiced order keeps its original date and
            // yields false.
            if (order.Invoiced.GetValueOrDefault(false) != true)
            {
                order.Invoiced = true;
                order.DateInvoiced = DateTime.Now;
                _ordersModel.UpdateOrder(order);
                return true;
            }

            return false;
        }
    }
}
