/*
 * Decides whether a purchase is paid by comparing its deposit with what is owed. It updates and
 * saves the paid flags and dates of the purchase and, for payment plans, of each instalment.
 * Without a plan, the deposit must exactly equal the gross total built from the purchase lines.
 * With a plan, instalments are walked in the order the model returns them, and each instalment the
 * deposit covers is marked paid. The two public flags record whether a call switched the purchase
 * to paid or not paid; they are only ever set here, never reset.
 */
using System;
using System.Collections.Generic;
using static IXTETOR.Config.Finance;
using IXTETOR.DAL;
using IXTETOR.db;
using static IXTETOR.Orders;

namespace Pelviria.Pro.WPF.Classes.Purchases
{
    public class PurchasePaidLogicHandler : IPurchasePaidLogicHandler
    {
        private readonly IXTETOR.DAL.Interfaces.IPurchasesDynamic _purchasesModel;
        private readonly IInstalments _instalmentsModel;

        public PurchasePaidLogicHandler(IXTETOR.DAL.Interfaces.IPurchasesDynamic purchasesModel, IInstalments instalmentsModel) 
        {
            _purchasesModel = purchasesModel;
            _instalmentsModel = instalmentsModel;
        }
        /// <summary>
        /// Set by UpdatePurchasePaidStatus; callers read them after DoPaidLogic and must clear them
        /// themselves between uses.
        /// </summary>
        public bool PurchaseChangedToPaid { get; set; }
        public bool PurchaseChangedToNotPaid { get; set; }

        public bool DoPaidLogic(int purchaseNo)
        {
            //Get our purchase
            Purchase purchase = _purchasesModel.GetPurchase(purchaseNo);

            //Grab the deposit
            decimal deposit = _purchasesModel.Deposit(purchaseNo);

            //Check to see if we have instlaments
            if (purchase.PaymentPlanId == null)
            {
                //No instalments so we just compare with the grosstotal of the non instalment purchase order
                return deposit == GetPurchaseGrossTotal(purchaseNo) ?
                          UpdatePurchasePaidStatus(purchase, true) : //Paid!
                          UpdatePurchasePaidStatus(purchase, false); //Not paid!
            }

            //We have instalments so we compare the paid instalments with the instalment gross totals
            List<Instalment> instalments = _instalmentsModel.Get(purchase.PaymentPlanId.Value);
            // Running total of instalment gross amounts, where a null gross adds nothing. Example:
            // with instalments of 100, 100 and 100 and a deposit of 250, the totals 100 and 200
            // are both covered and marked paid. The third total, 300, exceeds the deposit, so that
            // instalment is marked not paid and, being last, the purchase becomes not paid.
            decimal paidInstalmentsTotal = 0.0m;
            foreach (Instalment instalment in instalments)
            {
                paidInstalmentsTotal += instalment.Gross ?? 0.0m;

                if (paidInstalmentsTotal <= deposit)
                {
                    UpdateInstalmentPaidStatus(instalment, true);
                    if (_instalmentsModel.IsLastInstalment(instalment.InstalmentId))
                    {
                        return UpdatePurchasePaidStatus(purchase, true);
                    }
                    continue;
                }

                UpdateInstalmentPaidStatus(instalment, false);
                if (_instalmentsModel.IsLastInstalment(instalment.InstalmentId))
                {
                    return UpdatePurchasePaidStatus(purchase, false);
                }
            }

            // Reached only if no instalment is reported as last, including an empty list.
            return false;
        }

        private decimal GetPurchaseGrossTotal(int purchaseId)
        {
            Purchase purchase = _purchasesModel.GetPurchase(purchaseId);
            List<PurchaseDetail> purchaseDetails = _purchasesModel.GetPurchaseDetails(purchaseId);

            // Tax is calculated per line. When the purchase has a stored tax amount, that amount
            // replaces the calculated tax and is added to the net total.
            var totaliser = new Totaliser(TaxcalculationModes.PerLine, 0m, 0m);
            foreach (PurchaseDetail purchaseDetail in purchaseDetails)
            {
                totaliser.AddItem(new Totaliser.GenericItem { Price = purchaseDetail.PriceEach.GetValueOrDefault(), Quantity = purchaseDetail.Qty.GetValueOrDefault(), SKU = 0, TaxPercentage = (decimal)purchaseDetail.VatRate.GetValueOrDefault() });
            }

            if (purchase.Tax == null)
            {
                return totaliser.GrossTotal(false);
            }

            return totaliser.NetTotal(false) + purchase.Tax.Value;
        }

        private bool UpdatePurchasePaidStatus(Purchase purchase, bool paid)
        {
            // No change means no save and a false result, so true always signals an actual switch.
            if (purchase.Paid.GetValueOrDefault() == paid)
            {
                return false;
            }

            purchase.Paid = paid;
            purchase.DatePaid = paid ? DateTime.Now : (DateTime?)null;

            _purchasesModel.UpdatePurchase(purchase);

            if (paid)
            {
                PurchaseChangedToPaid = true;
            }
            else
            {
                PurchaseChangedToNotPaid = true;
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
            instalment.DatePaid = paid ? DateTime.Now : (DateTime?)null;

            _instalmentsModel.Update(instalment);
        }
    }
}
