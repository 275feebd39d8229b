/*
 * Runs paid logic on a database order and returns a bool. It exposes settable flags for a change
 * to paid or not paid, plus a nullable paid-in-full date.
 */
using System;
using IXTETOR.db;

namespace Pelviria.Pro.WPF.Classes.Orders
{
    public interface IOrderPaidLogicHandler
    {
        bool DoPaidLogic(Order order);
        bool OrderChangedToPaid { get; set; }
        bool OrderChangedToNotPaid { get; set; }
        DateTime? DatePaidInFull { get; set; }
    }
}
