/*
 * Serves tax rates, VAT schemes, VAT adjustments and VAT returns through the context Ctx. Simple
 * reads and writes go through its entity sets. Generating, reading and completing a return, and
 * listing adjustment DTOs, call named service operations by relative URI, and the adjustment DTO
 * reply is decompressed before JSON deserialisation. Writes that load an existing row call
 * EnableChangeTracking first and DisableChangeTracking after a successful save. Deleting a return
 * first unlinks or removes every row that refers to it, then removes the return itself.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;
using System.Net.Http;
using Microsoft.SqlServer.Server;
using System.Data;
using IXTETOR.classes.Compression;
using IXTETOR.Data;
using IXTETOR.Data.Finances.VAT;
using IXTETOR.DAL.Interfaces;

namespace IXTETOR.DAL
{
    public class TaxDynamic : DalBase , ITaxDynamic
    {
        public TaxDynamic(IStringCompressor stringCompressor)
        {
            // The compressor is kept on the StringCompressor member, which this class does not
            // declare.
            this.StringCompressor = stringCompressor;
        }

        /// <summary>
        /// Adds a display string to a tax rate, which ListWithFormattedDescription fills from
        /// FormatTaxDescription.
        /// </summary>
        public class TaxRateWithFormattedDescription : db.TaxRate
        {
            public string FormattedDescription { get; set; }
        }

        public List<TaxRateWithFormattedDescription> ListWithFormattedDescription()
        {
            try
            {
                var taxrates = new List<TaxRateWithFormattedDescription>();
                foreach (var tr in Ctx.TaxRates.OrderBy(x => x.Code).ToList())
                {
                    // Only these six properties are copied onto the new object, so any other
                    // TaxRate property stays at its default. The order follows Code from the
                    // query.
                    taxrates.Add(new TaxRateWithFormattedDescription
                    {
                        TaxId = tr.TaxId,
                        Code = tr.Code,
                        FormattedDescription = FormatTaxDescription(tr),
                        IsDefaultTaxCode = tr.IsDefaultTaxCode,
                        Rate = tr.Rate,
                        TaxDescription = tr.TaxDescription,
                    });
                }

                return taxrates;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        
        public List<VatAdjustmentsDto> GetVatAdjustmentsDtos()
        {
            // Unlike the other methods, this one has no try/catch, so failures reach the caller
            // untranslated. The single reply string goes through Decompress before it is read as
            // JSON.
            var json = Ctx.Execute<string>(new Uri("Order_GetVatAdjustmentsDtos", UriKind.Relative)).SingleOrDefault();
            var decompress = Decompress(json);
            var adjustmentsDtoses = Helpers.DeserialiseFromJson<List<VatAdjustmentsDto>>(decompress);
            return adjustmentsDtoses;
        }

        public List<VatAdjustment> GetVatAdjustmentsByVatReturnId(int vatReturnId)
        {
            try
            {
                return Ctx.VatAdjustments.Where(x => x.VatReturnId == vatReturnId).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int UpdertVatAdjustment(VatAdjustment vatAdjustment)
        {
            try
            {
                EnableChangeTracking();
                // An Id of 0 adds the caller's object. Otherwise only Amount, Notes and
                // VatReturnId are copied onto the stored row, and its other fields keep their
                // stored values. The returned Id is read from the caller's object.
                if(vatAdjustment.Id == 0)
                {
                    Ctx.AddToVatAdjustments(vatAdjustment);
                }
                else
                {
                    var existing = Ctx.VatAdjustments.Where(x => x.Id == vatAdjustment.Id).FirstOrDefault();
                    existing.Amount = vatAdjustment.Amount;
                    existing.Notes = vatAdjustment.Notes;
                    existing.VatReturnId = vatAdjustment.VatReturnId;
                    Ctx.UpdateObject(existing);
                }
                
                Ctx.SaveChanges();
                DisableChangeTracking();
                return vatAdjustment.Id;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void DeleteVatAdjustment(int vatAdjustmentId)
        {
            try
            {
                EnableChangeTracking();
                var existing = Ctx.VatAdjustments.Where(x => x.Id == vatAdjustmentId).FirstOrDefault();
                Ctx.DeleteObject(existing);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<TaxRate> List()
        {
            try
            {
                // Rates are sorted by Code in the query, and FormattedList reuses this order.
                return Ctx.TaxRates.OrderBy(x => x.Code).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public Dictionary<int, string> FormattedList()
        {
            try
            {
                var lst = List();
                var dict = new Dictionary<int, string>();

                foreach (var l in lst)
                {
                    // Keys are TaxIds, so a repeated TaxId makes Dictionary.Add throw, and that is
                    // rethrown through TranslatedException. The text matches FormatTaxDescription:
                    // Code S, a Rate printing as 20 and description Standard give S 20%
                    // (Standard).
                    dict.Add(l.TaxId, l.Code + " " + l.Rate + "% (" + l.TaxDescription + ")");
                }

                return dict;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        private string FormatTaxDescription(db.TaxRate taxRate)
        {
            return taxRate.Code + " " + taxRate.Rate + "% (" + taxRate.TaxDescription + ")";
        }

        public decimal GetTaxRateByTaxId(int taxId)
        {
            try
            {
                // The flag is set on the context and not reset here, so it stays on for later
                // queries through Ctx. The rate comes from the first row with the id and is cast
                // to decimal.
                Ctx.IgnoreResourceNotFoundException = true;
                return (decimal)Ctx.TaxRates.Where(t => t.TaxId == taxId).FirstOrDefault().Rate;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<db.VatScheme> GetVatSchemes()
        {
            try
            {
                // Schemes are sorted by SortOrder in the query.
                return Ctx.VatSchemes.OrderBy(x => x.SortOrder).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<VatReturn> GetVatReturnsAbbreviated()
        {
            try
            {
                // Only seven fields are projected, so fields such as HMRCPeriodKey and VatSchemeId
                // come back at their defaults. The return with the latest EndDate comes first, and
                // that sort runs in memory after the first ToList.
                return Ctx.VatReturns
                    .Select(x => new VatReturn {
                        VatReturnId = x.VatReturnId,
                        Description = x.Description,
                        Comments = x.Comments,
                        StartDate = x.StartDate,
                        EndDate = x.EndDate,
                        IsComplete = x.IsComplete,
                        DueDate = x.DueDate
                    })
                    .ToList()
                    .OrderByDescending(x => x.EndDate).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int AddVatReturn(DateTime start, DateTime end, DateTime due, string periodKey, string description,
            int vatSchemeId)
        {
            try
            {
                // If a return with the same HMRCPeriodKey exists, the call returns its id without
                // touching its dates, description or scheme. Repeating the call for one period
                // therefore adds at most one row through this overload.
                var existing = Ctx.VatReturns.Where(x => x.HMRCPeriodKey == periodKey).FirstOrDefault();
                if (existing != null)
                    return existing.VatReturnId;

                var r = new VatReturn
                {
                    StartDate = start,
                    EndDate = end,
                    DueDate = due,
                    HMRCPeriodKey = periodKey,
                    IsComplete = false,
                    Description = description,
                    VatSchemeId = vatSchemeId
            };

                Ctx.AddToVatReturns(r);
                Ctx.SaveChanges();

                return r.VatReturnId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void DeleteVatReturn(int vatReturnId)
        {
            try
            {
                // Purchases, orders, payments and instalments linked to the return have
                // VatReturnId set to null, and adjustments for it are deleted. All of this is
                // saved before the return itself is loaded and deleted, so nothing still refers to
                // it when its row goes. Payments are materialised with ToList before the loop,
                // while the other sets are enumerated directly.
                EnableChangeTracking();
                // set to null on vatreturn id in purchases and orders
                foreach (var p in Ctx.Purchases.Where(x => x.VatReturnId == vatReturnId))
                {
                    p.VatReturnId = null;
                    Ctx.UpdateObject(p);
                }

                foreach (var invoice in Ctx.Orders.Where(x => x.VatReturnId == vatReturnId))
                {
                    invoice.VatReturnId = null;
                    Ctx.UpdateObject(invoice);
                }

                foreach (var payment in Ctx.Payments.Where(x => x.VatReturnId == vatReturnId).ToList())
                {
                    payment.VatReturnId = null;
                    Ctx.UpdateObject(payment);
                }

                foreach (var instalment in Ctx.Instalments.Where(x => x.VatReturnId == vatReturnId))
                {
                    instalment.VatReturnId = null;
                    Ctx.UpdateObject(instalment);
                }

                foreach (var adjustment in Ctx.VatAdjustments.Where(x => x.VatReturnId == vatReturnId))
                {
                    Ctx.DeleteObject(adjustment);
                }

                Ctx.SaveChanges();

                var vatReturn = Ctx.VatReturns.Where(x => x.VatReturnId == vatReturnId).FirstOrDefault();
                // A missing return ends the call here, after the links have already been cleared
                // and saved.
                if(vatReturn == null)
                {
                    DisableChangeTracking();
                    return;
                }

                Ctx.DeleteObject(vatReturn);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }

        public VatReturn GetVatReturn(int vatReturnId)
        {
            try
            {
                return Ctx.VatReturns.Where(x => x.VatReturnId == vatReturnId).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void UpdateVatReturn(VatReturn vatReturn)
        {
            try
            {
                EnableChangeTracking();
                // The stored row is loaded through GetVatReturn and passed with the incoming
                // return to CopyEntity, and that loaded row is marked updated.
                var rtn = GetVatReturn(vatReturn.VatReturnId);
                CopyEntity(vatReturn, rtn);
                Ctx.UpdateObject(rtn);
                Ctx.SaveChanges();
                DisableChangeTracking();

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int AddVatReturn(VatReturn vatReturn)
        {
            try
            {
                // Unlike the other AddVatReturn overload, this makes no HMRCPeriodKey check and
                // adds the object as given.
                Ctx.AddToVatReturns(vatReturn);
                Ctx.SaveChanges();
                return vatReturn.VatReturnId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void GenerateVatReturn(int vatReturnId)
        {
            try
            {
                // The timeout is set to 1200 on the context and left there for later calls. The
                // operation's reply is not read.
                Ctx.Timeout = 1200;
                Ctx.Execute<string>(new Uri("Tax_GenerateVatReturn?vatReturnId=" + vatReturnId, UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<VatReturnItem> GetVatReturnData(int vatReturnId)
        {
            try
            {
                // FirstOrDefault takes the first reply string, where Payments_List uses
                // SingleOrDefault. The string is read as JSON without decompression.
                var json = Ctx.Execute<string>(new Uri("Tax_GetVatReturnData?vatReturnId=" + vatReturnId, UriKind.Relative)).FirstOrDefault();
                return Helpers.DeserialiseFromJson<List<VatReturnItem>>(json);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void CompleteVatReturn(int vatReturnId)
        {
            try
            {
                // The service operation is called with the return id, and its reply is ignored.
                Ctx.Execute<string>(new Uri("Tax_CompleteVatReturn?vatReturnId=" + vatReturnId, UriKind.Relative));
                
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public class CalculationMode
        {
            public int TaxModeId { get; set; }
            public string Description { get; set; }
        }

        /// <summary>
        /// Each call builds a new list with two fixed modes: TaxModeId 0 for Per Item and 1 for Per
        /// Line.
        /// </summary>
        public List<CalculationMode> CalculationModes()
        {
            return new List<CalculationMode>()
            {
                new CalculationMode() { TaxModeId = 0, Description = "Per Item"},
                new CalculationMode() { TaxModeId = 1, Description = "Per Line" }
            };
        }
    }
}
