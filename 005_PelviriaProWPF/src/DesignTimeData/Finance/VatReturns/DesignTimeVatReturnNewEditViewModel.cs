/*
 * Design-time subclass of the new/edit VAT return view model. It assigns fixed sample values to
 * the nine box amounts, the HMRC submission fields, the scheme list, the dates and the text
 * fields, so every part of the editor has content in the designer.
 */
using System;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns;

namespace Pelviria.Pro.WPF.DesignTimeData.Finance.VatReturns
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeVatReturnNewEditViewModel : VatReturnNewEditViewModel
    {
        public DesignTimeVatReturnNewEditViewModel()
        {
            WindowTitle = "New VAT Return (In Progress)";
            Box1VatDueSales = 1234.56M;
            Box2VatDueAcquisitions = 12.34M;
            Box3TotalVatDue = 12.43M;
            Box4VatReclaimedCurrentPeriod = 1276.66M;
            Box5NetVatDue = 56.43M;
            Box6TotalValueSalesExVat = 123;
            Box7TotalValuePurchasesExVat = 234;
            Box8TotalValueGoodsSupplied = 345;
            Box9TotalAcquisitionsExVat = 45656;
            // Left null so the processing date field shows its empty state.
            HmrcProcessingDate = null;
            HmrcFormBundleNumber = "123456789012";
            HmrcPaymentIndicator = "BANK";
            HmrcChargeRefNumber = "WMWMWMWMWMWMWMWM";
            // Keys are scheme ids and values are display names; VatSchemeId 1 on the next line
            // selects "Standard".
            VatSchemes = new System.Collections.Generic.Dictionary<int, string> {{1, "Standard"}, {2, "Cash"}};
            VatSchemeId = 1;
            // Dates are computed from DateTime.Now, so they move with the day the designer opens.
            // StartDate falls three months before EndDate, and DueDate one month after it.
            SubmissionDate = DateTime.Now.AddDays(30);
            StartDate = DateTime.Now.AddMonths(-3);
            EndDate = DateTime.Now;
            DueDate = DateTime.Now.AddMonths(1);
            Description = "Created via HMRC MTD";
            Comments = "The first VAT return submitted via MTD";
            Box5LabelText = "NET VAT to be paid to HMRC, or be reclaimed by you";
        }

    }
}
