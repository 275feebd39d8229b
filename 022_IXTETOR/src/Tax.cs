/*
 * Reads and changes tax-rate rows through a PelviriaEntities data-service context and calls one
 * server operation that recalculates product margins when a rate changes. Most methods take an
 * optional context and create a tracking one from RenvaTraConnector when none is given. Passing
 * the same context from call to call lets an entity loaded in one call be changed and saved in
 * another. Delete and the DataTable Update pass their context into Rate for this reason, so the
 * entity they change is tracked by the context that saves it. Every method except CalculationModes
 * rethrows any exception through Exceptions.TranslatedException.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using IXTETOR.db;

namespace IXTETOR
{
    public static class Tax
    {
        public static void UpdateProductMarginOnTaxChange(int TaxId, decimal OldRate, decimal NewRate, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking(600);

                // Builds a relative service-operation URI with culture-invariant decimals followed
                // by an m suffix. For example, TaxId 3, OldRate 17.5 and NewRate 20 give
                // "Tax_UpdateProductMarginOnTaxChange?TaxId=3&OldRate=17.5m&NewRate=20m". The
                // invariant culture keeps a comma from ever being used as the decimal separator.
                ctx.Execute<string>(new Uri(@"Tax_UpdateProductMarginOnTaxChange?TaxId=" + TaxId
                    + "&OldRate=" + OldRate.ToString(System.Globalization.CultureInfo.InvariantCulture)
                    + "m&NewRate=" + NewRate.ToString(System.Globalization.CultureInfo.InvariantCulture) + "m", UriKind.Relative));
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static List<TaxRate> List(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();
                // Returns every tax-rate row as entities tracked by ctx, so changes made to them
                // can later be saved through the same context.
                return ctx.TaxRates.Select(t => t).ToList();
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public class FormattedTax
        {
            public int TaxId { get; set; }
            public string FormattedDescription { get; set; }
        }

        public static List<FormattedTax> FormattedList(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // The rows come from List(null), which opens its own context. Each label is code,
                // rate and description; for example, Code "S", Rate 20 and description "Standard"
                // give "S 20% (Standard)". The list is sorted by that label text, so the code
                // decides the order first.
                var data = List(null).Select(t => new { t = t, formatted = t.Code + " " + t.Rate + "% (" + t.TaxDescription + @")" })
                        .OrderBy(d => d.formatted).Select(d => new FormattedTax
                {
                    TaxId = d.t.TaxId,
                    FormattedDescription = d.formatted
                }).ToList();

                return data;
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static TaxRate Rate(int TaxId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // With this DataServiceContext flag set, a query that finds nothing returns an
                // empty result instead of throwing, so FirstOrDefault gives null for an unknown
                // TaxId. The flag stays set on ctx for any later queries that use it.
                ctx.IgnoreResourceNotFoundException = true;
                return ctx.TaxRates.Where(t => t.TaxId == TaxId).FirstOrDefault();
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static int Default(PelviriaEntities ctx = null)
        {
            try
            {
                // Takes the first rate marked IsDefaultTaxCode. If none is marked, FirstOrDefault
                // returns 0.
                return List().Where(r => r.IsDefaultTaxCode).Select(r => r.TaxId).FirstOrDefault();
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static double DefaultRate(PelviriaEntities ctx = null)
        {
            try
            {
                // If no rate is marked default, Default gives 0. If Rate then finds no row for 0,
                // reading .Rate on null throws, and that exception is translated.
                return Rate(Default()).Rate;
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static string DefaultCode(PelviriaEntities ctx = null)
        {
            try
            {
                return Rate(Default()).Code;
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static string CodeBy(int TaxId, PelviriaEntities ctx = null)
        {
            try
            {
                // Throws (translated) when TaxId has no row, because Rate returns null.
                return Rate(TaxId).Code;
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static double RateBy(int TaxId, PelviriaEntities ctx = null)
        {
            try
            {
                return Rate(TaxId).Rate;
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static double? RateBy(string Code, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Only Rate is projected. Casting to double? after AsEnumerable means an unknown
                // code returns null rather than 0.0.
                return ctx.TaxRates.Where(x => x.Code == Code).Select(x => new { x.Rate }).AsEnumerable().Select(x => (double?)x.Rate).FirstOrDefault();
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static int? TaxIdBy(string Code, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Same pattern as RateBy(string): an unknown code yields null rather than 0.
                return ctx.TaxRates.Where(x => x.Code == Code).Select(x => new { x.TaxId }).AsEnumerable().Select(x => (int?)x.TaxId).FirstOrDefault();
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static int Add(TaxRate TaxRate, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // The entity is queued for insert and sent by SaveChanges. TaxId is read only
                // after the save has run.
                ctx.AddToTaxRates(TaxRate);
                ctx.SaveChanges();

                return TaxRate.TaxId;
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static void Delete(int TaxId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Loading through ctx makes the entity tracked by the same context that deletes
                // it. An unknown TaxId gives null here, and DeleteObject then throws.
                var TaxRate = Rate(TaxId, ctx);
                ctx.DeleteObject(TaxRate);
                ctx.SaveChanges();
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static void Update(DataTable TaxRates, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Each changed row is applied and saved on its own, so an exception part way
                // through leaves the earlier rows already saved. Unchanged rows are skipped.
                foreach (DataRow r in TaxRates.Rows)
                {
                    if (r.RowState != DataRowState.Unchanged)
                    {
                        TaxRate TaxRate = new TaxRate();
                        switch (r.RowState)
                        {
                            case DataRowState.Added:
                                // Columns are looked up by Helpers.PropName of each property. A
                                // DBNull cell makes these casts throw InvalidCastException.
                                TaxRate.Code = (string)r[Helpers.PropName(() => TaxRate.Code)];
                                TaxRate.Rate = (double)r[Helpers.PropName(() => TaxRate.Rate)];
                                TaxRate.TaxDescription = (string)r[Helpers.PropName(() => TaxRate.TaxDescription)];

                                // Add runs without ctx, in its own context. The new TaxId it
                                // returns is written back into the row. IsDefaultTaxCode is not
                                // copied for added rows.
                                r[Helpers.PropName(() => TaxRate.TaxId)] = Add(TaxRate);
                                break;

                            case DataRowState.Deleted:
                                // The key of a deleted row can only be read from its Original
                                // version, because a deleted DataRow's current values cannot be
                                // accessed.
                                Delete((int)r[Helpers.PropName(() => TaxRate.TaxId), DataRowVersion.Original]);
                                break;

                            case DataRowState.Modified:
                                // Loads the tracked entity through ctx so the UpdateObject call
                                // inside Update works on that same context.
                                TaxRate = Rate((int)r[Helpers.PropName(() => TaxRate.TaxId)], ctx);

                                TaxRate.Code = (string)r[Helpers.PropName(() => TaxRate.Code)];
                                TaxRate.Rate = (double)r[Helpers.PropName(() => TaxRate.Rate)];
                                TaxRate.TaxDescription = (string)r[Helpers.PropName(() => TaxRate.TaxDescription)];
                                TaxRate.IsDefaultTaxCode = (bool)r[Helpers.PropName(() => TaxRate.IsDefaultTaxCode)];

                                Update(TaxRate, ctx);
                                break;
                        }
                    }
                }
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static void Update(TaxRate TaxRate, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Marks the entity as modified and sends it in SaveChanges. The entity is expected
                // to be tracked by ctx.
                ctx.UpdateObject(TaxRate);
                ctx.SaveChanges();
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }
        public static void UpdateDefaultTaxRate(int TaxId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Sets the flag to true only on the matching rate and to false on every other one,
                // saving each row separately. A TaxId with no row leaves every rate non-default.
                foreach (var r in List(ctx))
                {
                    r.IsDefaultTaxCode = r.TaxId == TaxId;
                    Update(r, ctx);
                }
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public static bool IsBeingUsed(int TaxId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Checks products first and order details second, and returns true as soon as
                // either table has a row with this TaxId.
                if (ctx.Products.Where(p => p.TaxId == TaxId).Count() > 0)
                    return true;

                if (ctx.OrderDetails.Where(od => od.TaxId == TaxId).Count() > 0)
                    return true;

                return false;
            }
            catch (Exception x) { throw IXTETOR.Exceptions.TranslatedException(x); }
        }

        public class ListTaxBreakdown
        {
            public int TaxId { get; set; }
            public decimal TaxAmount { get; set; }
        }
#region tax/margin calculation mode

        public class CalculationMode
        {
            public int TaxModeId { get; set; }
            public string Description { get; set; }
        }

        /// <summary>
        /// Builds a new two-entry list on every call, pairing the enum values with fixed display
        /// texts.
        /// </summary>
        public static List<CalculationMode> CalculationModes()
        {
            var calculationModes = new List<CalculationMode>();
            calculationModes.Add(new CalculationMode() { TaxModeId = (int)Enums.CalculationModes.TAX_PER_ITEM_MARGIN_PER_ITEM, Description = "Per Item" });
            calculationModes.Add(new CalculationMode() { TaxModeId = (int)Enums.CalculationModes.TAX_PER_LINE_MARGIN_PER_LINE, Description = "Per Line" });
            return calculationModes;
        }

#endregion        
    }
}
