/*
 * Declares the tax data-access contract: tax rates as entities, as an id-to-text dictionary or as
 * a formatted-description list, rate lookup by tax id, VAT schemes, the VAT return lifecycle from
 * creation through generation to completion, and VAT adjustments.
 */
using System;
using System.Collections.Generic;
using IXTETOR.Data;
using IXTETOR.Data.Finances.VAT;
using IXTETOR.db;

namespace IXTETOR.DAL.Interfaces
{
    public interface ITaxDynamic
    {
        List<TaxRate> List();
        Dictionary<int, string> FormattedList();
        decimal GetTaxRateByTaxId(int taxId);
        List<VatScheme> GetVatSchemes();
        List<VatReturn> GetVatReturnsAbbreviated();
        /// <summary>
        /// One overload builds a return from dates, period key, description and scheme id; the
        /// other, further down, takes a whole VatReturn. Both return an int.
        /// </summary>
        int AddVatReturn(DateTime start, DateTime end, DateTime due, string periodKey, string description,
            int vatSchemeId);

        void DeleteVatReturn(int vatReturnId);
        VatReturn GetVatReturn(int vatReturnId);
        void UpdateVatReturn(VatReturn vatReturn);
        int AddVatReturn(VatReturn vatReturn);
        void GenerateVatReturn(int vatReturnId);
        List<VatReturnItem> GetVatReturnData(int vatReturnId);
        void CompleteVatReturn(int vatReturnId);
        List<TaxDynamic.TaxRateWithFormattedDescription> ListWithFormattedDescription();
        List<TaxDynamic.CalculationMode> CalculationModes();
        int UpdertVatAdjustment(VatAdjustment vatAdjustment);
        void DeleteVatAdjustment(int vatAdjustmentId);
        List<VatAdjustmentsDto> GetVatAdjustmentsDtos();
        List<VatAdjustment> GetVatAdjustmentsByVatReturnId(int vatReturnId);
    }
}
