/*
 * Reads and writes purchases, their line items, user assignments, purchase types, statuses and
 * internal notes through a PelviriaEntities context. Each data-access method except HasChanges
 * takes an optional context and falls back to RenvaTraConnector.ContextWithTracking() when none is
 * given; passing one context through several calls keeps the loaded objects tracked together, as
 * Copy, Paid and Assign do. The filtered list and count calls build relative service URIs and
 * decode the string or number that comes back, while the other reads are LINQ queries over entity
 * sets. Tax and totals are worked out from line items, and a stored per-purchase tax amount
 * replaces the computed tax. Line edits held in a PurchaseDetailsDataTable are written back row by
 * row according to each row's state.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using IXTETOR.db;
using System.Linq.Expressions;

namespace IXTETOR
{
    /// <summary>
    /// Manages purchases/work-orders etc.
    /// </summary>
    public static class Purchases
    {

        #region "Typed Table classes"

        /// <summary>
        /// Typed Table class
        /// </summary>
        public class PurchaseDetailsBriefList
        {

            /// <summary>
            /// A compact priced line with non-nullable price, VAT rate and quantity, whereas the
            /// entity's matching fields are read elsewhere in this class through null-coalescing.
            /// </summary>
            public decimal PriceEach { get; set; }
            public double VatRate { get; set; }
            public int Qty { get; set; }

        }

        /// <summary>
        /// Typed Table class
        /// </summary>
        public class ListView
        {

            /// <summary>
            /// One row of the purchase list, filled by List and VirtualListViewData from the string
            /// the list services return rather than by an entity query.
            /// </summary>
            public int PurchaseId { get; set; }
            public DateTime DateCreated { get; set; }
            public DateTime? DateOrdered { get; set; }
            public DateTime? DateReceived { get; set; }
            public DateTime? DateInvoiced { get; set; }
            public DateTime? DateRequired { get; set; }
            public DateTime? DateExpected { get; set; }
            public DateTime? DatePaymentDue { get; set; }
            public DateTime? DatePaid { get; set; }
            public Boolean? Paid { get; set; }
            public int UserId { get; set; }
            public String Comments { get; set; }

            /// <summary>
            /// Each nullable foreign-key id from here on sits next to a text field holding the
            /// matching display value, such as PurchaseStatusId with Status and SupplierId with
            /// Supplier.
            /// </summary>
            public int? PurchaseStatusId { get; set; }
            public String Status { get; set; }

            public int? SupplierId { get; set; }
            public String Supplier { get; set; }
            public String SupplierRef { get; set; }
            public String SupplierInvoiceNo { get; set; }

            public int? PurchaseTypeId { get; set; }
            public String PurchaseType { get; set; }

            public int? PaymentTermsId { get; set; }
            public String PaymentTerms { get; set; }

            public String SerialNumbers { get; set; }
            /// <summary>
            /// Nullable decimal that carries the purchase's stored tax amount, the same value
            /// TaxOverride reads from the entity.
            /// </summary>
            public Decimal? Tax { get; set; }

            public String NotesToSupplier { get; set; }

            /// <summary>
            /// Net, VAT and Gross are doubles here, while Tax above and the totals computed by Tax
            /// and Total below are decimals.
            /// </summary>
            public Double? Net { get; set; }
            public Double? VAT { get; set; }
            public Double? Gross { get; set; }

        }//eoc

        /// <summary>
        /// Typed Table class
        /// </summary>
        public class PurchaseDataSummaryForSuppliers
        {
            /// <summary>
            /// Filled by the projection in SummaryList; DateCreated is nullable here although
            /// ListView declares it non-nullable.
            /// </summary>
            public int PurchaseId { get; set; }
            public DateTime? DateCreated { get; set; }
            public DateTime? DateOrdered { get; set; }
            public DateTime? DateReceived { get; set; }
            public String Comments { get; set; }
        }

        #endregion

        #region "CRUD METHODS"

        /// <summary>
        /// Adds new purchase.
        /// </summary>
        /// <param name="Purchase">Purchase.</param>
        public static int Add(Purchase Purchase, PelviriaEntities ctx = null)
        {
            try
            {
                // With no context passed, a fresh tracking context is used, so the insert is saved
                // on its own; passing the caller's context keeps the new purchase tracked
                // alongside that caller's other objects.
                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.AddToPurchases(Purchase);
                ctx.SaveChanges();

                // The id is read only after SaveChanges, the step that writes the stored key back
                // into the object, so this returns the key the new row was given.
                return Purchase.PurchaseId;
            }
            catch (Exception ex)
            {
                // Every failure, whether from adding or saving, leaves through
                // Exceptions.TranslatedException rather than as the raw exception.
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Deletes purchase.
        /// </summary>
        /// <param name="Purchase">Purchase.</param>
        public static void Delete(Purchase Purchase, PelviriaEntities ctx = null)
        {
            try
            {
                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // DeleteObject works on an entity this context is tracking, so the purchase should
                // have been loaded or attached through the same context that is passed in.
                ctx.DeleteObject(Purchase);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Updates purchase.
        /// </summary>
        /// <param name="Purchase">Purchase.</param>
        public static void Update(Purchase Purchase, PelviriaEntities ctx = null)
        {
            try
            {
                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // UpdateObject marks a tracked entity as changed; as with Delete, the purchase has
                // to belong to the context used here for SaveChanges to send it.
                ctx.UpdateObject(Purchase);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Lists purchase.
        /// </summary>
        /// <param name="SearchString">Search string.</param>
        /// <param name="StatusId">Status.</param>
        /// <param name="SupplierId">Supplier.</param>
        /// <param name="Year">Year.</param>
        /// <param name="Paid">Paid.</param>
        /// <returns></returns>
        public static List<ListView> List(string SearchString, int? StatusId, int? SupplierId, int? Year, bool? Paid, PelviriaEntities ctx = null)
        {
            try
            {
                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // The timeout is in seconds and is set on the context itself, so a context passed
                // in by the caller keeps this 300-second value for its later requests.
                ctx.Timeout = 300;

                // The search text is escaped before being placed between single quotes in the
                // query string below.
                SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);

                // Nullable filters become empty values when null and Paid is sent as 1 or 0; for
                // example SearchString "abc", StatusId 2, other filters null and Paid true give
                // "Purchase_List?SearchString='abc'&StatusId=2&SupplierId=&Year=&Paid=1". The
                // service reply is read as a single string, and SingleOrDefault gives null when
                // nothing comes back.
                var Result = ctx.Execute<string>(
                        new Uri("Purchase_List?" +
                        "SearchString='" + SearchString + "'" +
                        "&StatusId=" + (null == StatusId ? string.Empty : StatusId.ToString()) + "" +
                        "&SupplierId=" + (null == SupplierId ? string.Empty : SupplierId.ToString()) +
                        "&Year=" + (null == Year ? string.Empty : Year.ToString()) +
                        "&Paid=" + (null == Paid ? string.Empty : (Paid.Value ? "1" : "0"))
                        , UriKind.Relative)
                   ).SingleOrDefault();

                // A missing reply returns null rather than an empty list, so callers must handle
                // null as well as an empty result.
                if (null == Result)
                    return null;
                else
                    return (List<ListView>)Helpers.Deserialise(Result, typeof(List<ListView>));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Lists purchase.
        /// </summary>
        /// <param name="SearchString">Search string.</param>
        /// <param name="StatusId">Status.</param>
        /// <param name="SupplierId">Supplier.</param>
        /// <param name="Year">Year.</param>
        /// <param name="Paid">Paid.</param>
        /// <returns></returns>
        public static List<ListView> VirtualListViewData(Int32 StartIndex, Int32 EndIndex, string SearchString, int? StatusId, int? SupplierId, bool? Paid, int? Year, int SortColumn, int SortDirection, int UserId, PelviriaEntities ctx = null)
        {
            try
            {
                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Same 300-second timeout as List, again left set on a caller's context after the
                // call.
                ctx.Timeout = 300;

                SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);

                // StartIndex and EndIndex select a window of rows, while SortColumn, SortDirection
                // and UserId pass through unchanged as integers; what each value means is decided
                // by the service. Nullable filters are sent empty when null, and Paid as 1 or 0,
                // the same way as in List.
                var Result = ctx.Execute<string>(
                        new Uri("Purchase_VirtualListViewData?" +
                        "&StartIndex=" + StartIndex.ToString() +
                        "&EndIndex=" + EndIndex.ToString() +
                        "&SearchString='" + SearchString + "'" +
                        "&StatusId=" + (null == StatusId ? string.Empty : StatusId.ToString()) +
                        "&SupplierId=" + (null == SupplierId ? string.Empty : SupplierId.ToString()) +
                        "&Paid=" + (null == Paid ? string.Empty : (Paid.Value ? "1" : "0")) +
                        "&Year=" + (null == Year ? string.Empty : Year.ToString()) +
                        "&SortColumn=" + SortColumn.ToString() +
                        "&SortDirection=" + SortDirection.ToString() +
                        "&UserId=" + UserId.ToString()
                        , UriKind.Relative)
                   ).SingleOrDefault();

                if (null == Result)
                    return null;
                else
                {
                    // Decoded with DeserialiseFromJson, while List decodes its reply with
                    // Helpers.Deserialise, so the two list calls go through different helpers.
                    return Helpers.DeserialiseFromJson<List<ListView>>(Result);
                }

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Lists purchase.
        /// </summary>
        /// <param name="SearchString">Search string.</param>
        /// <param name="StatusId">Status.</param>
        /// <param name="SupplierId">Supplier.</param>
        /// <param name="Year">Year.</param>
        /// <param name="Paid">Paid.</param>
        /// <returns></returns>
        public static Int32 VirtualListViewItemsCount(string SearchString, int? StatusId, int? SupplierId, bool? Paid, int? Year, PelviriaEntities ctx = null)
        {

            // Declared outside the try so the value assigned inside can be returned after it; the
            // catch always rethrows, so the return is only reached after a successful call.
            Int32 Result;

            try
            {
                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.Timeout = 300;

                SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);

                // Sends the same filters as VirtualListViewData without paging or sorting, so it
                // gives the count that matches those filters; SingleOrDefault yields 0 when the
                // service returns no value.
                Result = ctx.Execute<Int32>(
                        new Uri("Purchase_VirtualListViewItemsCount?" +
                        "&SearchString='" + SearchString + "'" +
                        "&StatusId=" + (null == StatusId ? string.Empty : StatusId.ToString()) +
                        "&SupplierId=" + (null == SupplierId ? string.Empty : SupplierId.ToString()) +
                        "&Paid=" + (null == Paid ? string.Empty : (Paid.Value ? "1" : "0")) +
                        "&Year=" + (null == Year ? string.Empty : Year.ToString())
                        , UriKind.Relative)
                   ).SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

            // Only reached when the service call succeeded, because the catch above rethrows.
            return Result;

        }//eof

        /// <summary>
        /// Lists purchase summaries for a supplier.
        /// </summary>
        /// <param name="SupplierId">Supplier.</param>
        /// <returns></returns>
        public static List<PurchaseDataSummaryForSuppliers> SummaryList(int SupplierId, PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Filters through the Supplier navigation property and projects straight into
                // PurchaseDataSummaryForSuppliers, so only the five listed columns are copied and
                // no Purchase entities are returned. A supplier with no purchases gives an empty
                // list.
                return ctx.Purchases.Where(p => p.Supplier.SupplierId == SupplierId)
                    .Select(p => new PurchaseDataSummaryForSuppliers
                    {
                        PurchaseId = p.PurchaseId,
                        DateCreated = p.DateCreated,
                        DateOrdered = p.DateOrdered,
                        DateReceived = p.DateReceived,
                        Comments = p.Comments
                    }
                    ).ToList();

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Loads a purchase and its lines into the given context ahead of editing, so the form's
        /// later reads through that context find them tracked.
        /// </summary>
        public static void Cache(int PurchaseId, PelviriaEntities ctx = null)
        {
            try
            {
                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // ToList forces both queries to run so the purchase and its lines become tracked
                // in ctx; the lists themselves are discarded. Without a caller's context the
                // objects land in a fresh context that nothing else holds, so the call only has an
                // effect when ctx is supplied.
                ctx.Purchases.Where(p => p.PurchaseId == PurchaseId).ToList();
                ctx.PurchaseDetails.Where(pd => pd.PurchaseId == PurchaseId).ToList();
            }
            catch (Exception err)
            { throw Exceptions.TranslatedException(err); }
        }

        /// <summary>
        /// Returns supplier ID given a work order or purchase number.
        /// </summary>
        /// <param name="PurchaseId">Purchase or work order number</param>
        public static int SupplierId(int PurchaseId, PelviriaEntities ctx = null)
        {
            try
            {
                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Projects only the nullable SupplierId column, and SingleOrDefault expects at
                // most one purchase per id.
                var SupplierId = ctx.Purchases.Where(p => p.PurchaseId == PurchaseId).Select(p => p.SupplierId).SingleOrDefault();

                return SupplierId.Value;
            }
            catch (Exception ex)
            {
                // A data-not-found failure gives 0 instead of an exception; every other failure is
                // translated and rethrown.
                if (Exceptions.IsIXTETORDataNotFoundException(ex))
                    return 0;
                else
                    throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Returns purchase data.
        /// </summary>
        /// <param name="PurchaseNo">Purchase number</param>
        public static Purchase Purchase(int PurchaseNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // FirstOrDefault yields null when no purchase has this number; Copy, Paid and
                // Assign use the result directly after calling this.
                return ctx.Purchases
                    .Where(pr => pr.PurchaseId == PurchaseNo)
                    .FirstOrDefault();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Calculates deposit.
        /// </summary>
        /// <param name="PurchaseNo">Purchase number</param>
        public static decimal Deposit(int PurchaseNo, PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Only payments recorded as purchase payments whose OurRef equals this purchase
                // number count; payments of other types with the same reference are ignored.
                var AssocPayments = ctx.Payments
                    .Where(p => p.OurRef == PurchaseNo && p.PaymentTypeId == (int)Payments.PaymentType.Purchase)
                    .ToList();

                // Each payment counts MoneyOut minus MoneyIn, with null treated as 0; for example
                // MoneyOut 100 with no MoneyIn and MoneyIn 20 with no MoneyOut give 100 + (-20) =
                // 80. With no matching payments Sum returns 0.
                var PaymentTotal = AssocPayments.Sum(x => ((x.MoneyIn ?? 0) * -1) + (x.MoneyOut ?? 0));

                return PaymentTotal;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Gets override amount if one is set.
        /// </summary>
        /// <param name="PurchaseNo">Purchase number</param>
        public static decimal? TaxOverride(int PurchaseNo, PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Yields null both when the purchase has no stored tax and when no purchase has
                // this number, because FirstOrDefault over a nullable column returns null in
                // either case.
                return ctx.Purchases.Where(pr => pr.PurchaseId == PurchaseNo).Select(pr => pr.Tax).FirstOrDefault();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Calculates total VAT contribution of a purchase.
        /// </summary>
        /// <param name="PurchaseNo">Purchase number</param>
        public static decimal Tax(int PurchaseNo, PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                decimal? OverRiddenTaxAmount;

                // A stored tax amount replaces the line calculation entirely and is returned as it
                // is, without rounding.
                if ((OverRiddenTaxAmount = TaxOverride(PurchaseNo)).HasValue)
                {
                    return OverRiddenTaxAmount.Value;
                }

                // With no stored amount, tax is rounded per line by Maths.RoundedTaxAmount and
                // then summed, so the total is a sum of rounded parts rather than a rounded sum. A
                // purchase with no lines gives 0.
                return Purchases.PurchaseDetails.List(PurchaseNo).Select(pd => Maths.RoundedTaxAmount(pd.PriceEach, pd.VatRate, pd.Qty)).Sum();

            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Calculates total VAT contribution of a purchase for a vat id.
        /// </summary>
        /// <param name="PurchaseNo">Purchase number</param>
        /// <param name="TaxId">Tax ID</param>
        public static decimal Tax(int PurchaseNo, int TaxId, PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // All lines are loaded once: the filtered set picks out this tax id, and the full
                // set is also needed as the base the share is measured against.
                var AllJobLines = Purchases.PurchaseDetails.List(PurchaseNo);

                // Lines are kept only when their VatId equals TaxId, then null price, quantity and
                // rate are replaced with 0 so the tax arithmetic below works on plain values.
                var TaxableJobLines = AllJobLines
                            .Where(pd => pd.VatId == TaxId)
                            .Select(pd => new { pd.PriceEach, pd.Qty, pd.VatRate })
                            .Select(pd => new
                            {
                                PriceEach = pd.PriceEach ?? 0.0m,
                                Qty = pd.Qty ?? 0,
                                VatRate = pd.VatRate ?? 0
                            })
                            .ToList();

                // No lines with this tax id means no share of the purchase's tax, so 0 is returned
                // before any apportioning.
                if (TaxableJobLines.Count == 0)
                    return 0.0m;

                // Unrounded tax over every line of the purchase, the denominator for each tax id's
                // share.
                decimal UnroundedTaxAmount = AllJobLines.Select(t => Maths.TaxAmount(t.PriceEach, t.VatRate, t.Qty)).Sum();
                // The purchase's final tax figure, which is either the stored amount or the sum of
                // per-line rounded tax.
                decimal PurchaseTaxTotal = Purchases.Tax(PurchaseNo);
                
                // Each matching line takes the fraction of the purchase tax equal to its unrounded
                // tax over all unrounded tax, and the sum is rounded to 2 places with halves away
                // from zero. Example: a stored tax of 12.00 with unrounded line taxes 10 (this id)
                // and 5 (another id) gives 10 / 15 × 12 = 8.00 here and 4.00 for the other id. A
                // zero denominator is replaced by 1 so the division cannot fail.
                return Math.Round(TaxableJobLines
                    .Select(r => new { r, PurchaseTaxPartTotal = Maths.TaxAmount(r.PriceEach, r.VatRate, r.Qty) })
                    .Select(d => d.PurchaseTaxPartTotal / (UnroundedTaxAmount == 0.0m ? 1.0m : UnroundedTaxAmount) * PurchaseTaxTotal)
                    .Sum(), 2, MidpointRounding.AwayFromZero);

            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Calculates total nett value of a purchase inc tax.
        /// </summary>
        /// <param name="PurchaseNo">Purchase number</param>
        public static decimal Total(int PurchaseNo, PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Looked up once before the loop so every line sees the same answer about the
                // stored tax amount.
                var TaxOverride = Purchases.TaxOverride(PurchaseNo);

                var Total = Purchases.PurchaseDetails.List(PurchaseNo)
                    .Select(r => {

                        // With a stored tax amount each line contributes its rounded price without
                        // tax and the stored amount is added once after the loop; without it each
                        // line contributes its rounded price including its own VAT rate.
                        if (TaxOverride != null)
                            return Maths.RoundedExTaxPrice(r.PriceEach, r.Qty);
                        else
                            return Maths.RoundedIncTaxPrice(r.PriceEach, r.VatRate, r.Qty);

                    })
                    .Sum();

                // Example: lines worth 100 and 50 before tax with a stored tax of 25 give 150 + 25
                // = 175.
                if (TaxOverride != null)
                {
                    return Total + TaxOverride.Value;
                }

                return Total;

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Calculates default status type
        /// </summary>
        public static int DefaultStatus(PelviriaEntities ctx = null)
        {
            try
            {
                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Finds the status by its Description text "In Progress" and projects only the id,
                // so the result depends on the status table's wording and not on the
                // Statuses.Status enum values.
                return ctx.PurchaseStatuses
                    .Where(ps => ps.Description == "In Progress")
                    .Select(ps => new { ps.PurchaseStatusId })
                    .FirstOrDefault()
                    .PurchaseStatusId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Copies a work order or purchase from one to another.
        /// </summary>
        /// <param name="SourcePurchaseNo">Source Job number</param>
        /// <param name="UserId">User generating new order number</param>
        /// <returns></returns>
        public static int Copy(int SourcePurchaseNo, int UserId, PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // The source purchase supplies only its type, supplier and payment terms; its
                // dates, comments and payment state are not carried over.
                var SourcePurchase = Purchases.Purchase(SourcePurchaseNo);

                //Create a new work-order for the user and grab the PO #?
                var Purchase = new Purchase
                {
                    PurchaseStatusId = Purchases.DefaultStatus(),
                    UserId = UserId,
                    DateCreated = System.DateTime.Now,
                    Paid = false,
                    Comments = "Copy of " + SourcePurchaseNo,
                    PurchaseTypeId = SourcePurchase.PurchaseTypeId,
                    SupplierId = SourcePurchase.SupplierId,
                    PaymentTermsId = SourcePurchase.PaymentTermsId
                };

                // The new purchase is saved before any lines are copied, so its generated
                // PurchaseId exists for the new lines to point at.
                ctx.AddToPurchases(Purchase);
                ctx.SaveChanges();
                int NewPurchaseNo = Purchase.PurchaseId;

                //Copy job details.
                foreach (var Row in ctx.PurchaseDetails.Where(pd => pd.PurchaseId == SourcePurchaseNo))
                {

                    // A fresh line is built rather than cloning the source, so only the fields set
                    // below are copied.
                    var NewRow = new PurchaseDetail();

                    // For a line with a SKU, the copy's price comes from the product's current
                    // cost price, not from the price on the source line.
                    if (!string.IsNullOrEmpty(Row.OurSku))
                    {
                        int Result;
                        // The all-digits check rejects text that int.TryParse alone would accept,
                        // such as "-5" or " 12"; TryParse then rejects digit strings too large for
                        // an int.
                        if (Row.OurSku.All(char.IsDigit) && int.TryParse(Row.OurSku, out Result))
                        {

                            // The product lookup, the cost price and the discontinued check are
                            // each separate Products calls keyed by the parsed number.
                            if (Products.Exists(Result))
                            {

                                NewRow.PriceEach = Products.CostPrice(Result);

                                if (Products.Discontinued(Result))
                                {
                                    // The new line has no description yet, so this leaves it
                                    // holding just the warning text, which is joined onto the
                                    // source description further down.
                                    NewRow.Description += " WARNING! Item Discontinued!";
                                }

                                // The SKU is written from the parsed number, so leading zeros are
                                // dropped; for example "00123" is stored as "123".
                                NewRow.OurSku = Result.ToString();

                            }

                        }

                    }
                    else
                    {
                        // Lines without a SKU keep the source line's price and SKU value
                        // unchanged.
                        NewRow.PriceEach = Row.PriceEach;
                        NewRow.OurSku = Row.OurSku;
                    }

                    // When a warning was set, the source description comes first, so "Bolt"
                    // becomes "Bolt WARNING! Item Discontinued!"; otherwise the source description
                    // is copied as it is.
                    NewRow.Description = NewRow.Description == null ? Row.Description : Row.Description + NewRow.Description;
                    NewRow.Qty = Row.Qty;
                    // A missing tax id falls back to IXTETOR.Tax.Default(), and the rate is looked
                    // up again for that id rather than copied, so the copy carries the rate RateBy
                    // returns at copy time.
                    NewRow.VatId = Row.VatId ?? IXTETOR.Tax.Default();
                    NewRow.VatRate = IXTETOR.Tax.RateBy(Row.VatId ?? IXTETOR.Tax.Default());
                    NewRow.OurOrderNo = Row.OurOrderNo;
                    NewRow.SupplierSku = Row.SupplierSku;
                    // Each copied line is linked to the new purchase by id, the one generated by
                    // the earlier SaveChanges.
                    NewRow.PurchaseId = NewPurchaseNo;

                    // Only queued on the context here; the lines are sent by the next SaveChanges
                    // on ctx.
                    ctx.AddToPurchaseDetails(NewRow);

                }

                //Copy assignments.
                var Assignees = Purchases.Assignments.List(SourcePurchaseNo, ctx);

                // Assign calls SaveChanges on this same context, so the first assignment also
                // sends the queued lines.
                foreach (var A in Assignees)
                    Purchases.Assignments.Assign(NewPurchaseNo, A.Userid, ctx);

                // Sends whatever is still pending, which covers the copied lines when the source
                // purchase has no assignees.
                ctx.SaveChanges();

                return NewPurchaseNo;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Marks purchase as paid/not paid
        /// </summary>
        /// <param name="PurchaseId">Purchase ID.</param>
        /// <param name="Paid">Paid purchase flag.</param>
        /// <param name="DatePaid">Date paid.</param>
        public static void Paid(Int32 PurchaseId, bool? Paid, DateTime? DatePaid, PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // The purchase is loaded through ctx so UpdateObject below acts on an entity this
                // context tracks.
                var Purchase = Purchases.Purchase(PurchaseId, ctx);

                // Both values are written as given, so passing null clears the paid flag and the
                // payment date.
                Purchase.Paid = Paid;
                Purchase.DatePaid = DatePaid;

                ctx.UpdateObject(Purchase);
                ctx.SaveChanges();

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Number of purchases.
        /// </summary>    
        public static Int32 Count(PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();


                // Counts every purchase row whatever its status or type.
                return ctx.Purchases.Count();

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Get the max purchase number.
        /// </summary>    
        public static Int32 MaxPurchaseNo(PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Sorts ids from high to low, takes the first and projects only the id column, so
                // no full purchase entity is returned.
                return ctx.Purchases.OrderByDescending(p => p.PurchaseId).Select(p => new { p.PurchaseId }).FirstOrDefault().PurchaseId;

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        /// <summary>
        /// Sets a new PK seed for jobs.
        /// </summary>      
        /// <param name="NewIdentitySeed">New PK identity seed.</param>    
        public static void Reseed(Int32 NewIdentitySeed, PelviriaEntities ctx = null)
        {
            try
            {

                if (null == ctx)
                    ctx = RenvaTraConnector.ContextWithTracking();

                //If the table has no data in it we need to insert a row to get the Table identity reseed function to accept the new seed value.
                if (ctx.Purchases.Count() == 0)
                {

                    // The temporary row carries only a creation time and user id 1 and is added
                    // and deleted through the same context, leaving the table empty again before
                    // the reseed call.
                    var TempJob = new Purchase() { DateCreated = System.DateTime.Now, UserId = 1 };

                    Add(TempJob, ctx);
                    Delete(TempJob, ctx);

                }

                // The service is given one less than the requested value; for example asking for
                // 1000 sends NewIdentitySeed=999.
                NewIdentitySeed--;

                // The result of the reseed request is not read; a failure still surfaces as an
                // exception through the catch below.
                ctx.Execute<String>(new Uri("Purchase_Reseed?NewIdentitySeed=" + NewIdentitySeed, UriKind.Relative));

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }//eof

        #endregion

        /// <summary>
        /// Convenience methods for Assignments. Component for managing (by default any suppliers and product purchase orders).
        /// </summary>
        public static class Assignments
        {

            /// <summary>
            /// Typed Table class
            /// </summary>
            public class AssignedUser
            {
                /// <summary>
                /// Holds only the user id, which is the one value Copy reads from each assignment.
                /// </summary>
                public int Userid { get; set; }
            }

            /// <summary>
            /// Lists users assigned to purchase
            /// </summary>
            /// <param name="PurchaseNo">P O #.</param>
            /// <returns>Users assigned to purchase.</returns>
            public static List<AssignedUser> List(int PurchaseNo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Selects users whose AssignedPurchases collection contains this purchase and
                    // projects just their ids; a purchase with no assignees gives an empty list.
                    return ctx.Users.Where(u => u.AssignedPurchases.Any(o => o.PurchaseId == PurchaseNo))
                        .Select(u => new AssignedUser { Userid = u.UserId }).ToList();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Assigns purchase to user.
            /// </summary>
            /// <param name="PurchaseNo">P O #.</param>
            /// <param name="UserId">User id.</param>
            public static void Assign(int PurchaseNo, int UserId, PelviriaEntities ctx = null)
            {

                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Both ends are loaded through ctx, because AddLink joins two entities tracked
                    // by the same context.
                    var Purchase = Purchases.Purchase(PurchaseNo, ctx);
                    var User = Users.User(UserId, ctx);

                    // "AssignedPurchases" is the navigation property name on User, the same
                    // collection List and IsAssigned query, so the string has to match it exactly.
                    ctx.AddLink(User, "AssignedPurchases", Purchase);
                    ctx.SaveChanges();

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Unassigns purchase from user.
            /// </summary>
            /// <param name="PurchaseNo">P O #.</param>
            /// <param name="UserId">User id.</param>
            public static void Unassign(int PurchaseNo, int UserId, PelviriaEntities ctx = null)
            {

                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var Purchase = Purchases.Purchase(PurchaseNo, ctx);
                    var User = Users.User(UserId, ctx);

                    // Removes the link from the user's AssignedPurchases collection; the purchase
                    // and the user themselves remain.
                    ctx.DeleteLink(User, "AssignedPurchases", Purchase);
                    ctx.SaveChanges();

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Returns true if the purchase is assigned to a user.
            /// </summary>
            /// <param name="PurchaseNo">P O #.</param>
            /// <param name="UserId">User id.</param>
            /// <returns>True if assigned.</returns>
            public static bool IsAssigned(int PurchaseNo, int UserId, PelviriaEntities ctx = null)
            {
                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // True only when the given user has this purchase in AssignedPurchases; an
                    // unknown user or purchase gives false.
                    return ctx.Users.Where(u => u.UserId == UserId && u.AssignedPurchases.Any(x => x.PurchaseId == PurchaseNo)).Count() > 0;

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

        }

        /// <summary>
        /// Convenience methods for PurchaseDetails. Component for managing Purchase jobs.
        /// </summary>
        public static class PurchaseDetails
        {


            #region "CRUD METHODS"


            /// <summary>
            /// Returns data for a single job line (by unique id)
            /// </summary>
            /// <param name="PurchaseDetailsId">Unique ID.</param>
            public static PurchaseDetail PurchaseDetail(int PurchaseDetailsId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Returns null when no line has this id; Delete and the Modified branch of
                    // Update(DataTable) use the result directly.
                    return ctx.PurchaseDetails.Where(pd => pd.PurchaseDetailsId == PurchaseDetailsId).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Adds new purchase detail.
            /// </summary>
            /// <param name="PurchaseDetail">PurchaseDetail.</param>
            public static int Add(PurchaseDetail PurchaseDetail, PelviriaEntities ctx = null)
            {
                try
                {
                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    ctx.AddToPurchaseDetails(PurchaseDetail);
                    ctx.SaveChanges();

                    // Read after SaveChanges, which writes the stored key back into the line;
                    // Update(DataTable) stores this value in the grid row.
                    return PurchaseDetail.PurchaseDetailsId;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Deletes purchase detail.
            /// </summary>
            /// <param name="PurchaseDetailsId">Unique ID.</param>
            public static void Delete(Int32 PurchaseDetailsId, PelviriaEntities ctx = null)
            {
                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // The line is loaded through ctx so DeleteObject below acts on an entity the
                    // same context tracks.
                    var PurchaseDetail = PurchaseDetails.PurchaseDetail(PurchaseDetailsId, ctx);

                    ctx.DeleteObject(PurchaseDetail);
                    ctx.SaveChanges();

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Updates purchase line items.
            /// </summary>
            /// <param name="PurchaseDetails">Purchase lines.</param>
            public static void Update(DataTable PurchaseDetails, int PurchaseNo, PelviriaEntities ctx = null)
            {
                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Each row is handled by its RowState, and the row states are left as they are
                    // afterwards, so the same table of changes should be passed only once; a
                    // second pass would insert Added rows again.
                    foreach (DataRow Row in ((DataTable)PurchaseDetails).Rows)
                    {

                        // Unchanged rows need no database work and are skipped before a new entity
                        // is built.
                        if (Row.RowState == DataRowState.Unchanged)
                            continue;

                        var Purchse1 = new PurchaseDetail();

                        switch (Row.RowState)
                        {

                            case DataRowState.Added:

                                // Added rows always belong to the purchase passed in, whatever
                                // PurchaseId the row holds.
                                Purchse1.PurchaseId = PurchaseNo;

                                // Columns are located by entity property name through
                                // Helpers.PropName, so the table's column names must match the
                                // PurchaseDetail property names. DBNull columns are simply not set
                                // on the new entity.
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.Description)]))
                                {
                                    Purchse1.Description = (string)Row[Helpers.PropName(() => Purchse1.Description)];
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.OurSku)]))
                                {
                                    Purchse1.OurSku = (string)Row[Helpers.PropName(() => Purchse1.OurSku)];
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.OurOrderNo)]))
                                {
                                    Purchse1.OurOrderNo = (int)Row[Helpers.PropName(() => Purchse1.OurOrderNo)];
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.SupplierSku)]))
                                {
                                    Purchse1.SupplierSku = (string)Row[Helpers.PropName(() => Purchse1.SupplierSku)];
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.Qty)]))
                                {
                                    Purchse1.Qty = (int)Row[Helpers.PropName(() => Purchse1.Qty)];
                                }                                
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.PriceEach)]))
                                {
                                    // Parsed from its string form because the table column is a
                                    // double while the entity holds a decimal; for example 12.5
                                    // becomes 12.5m.
                                    Purchse1.PriceEach = decimal.Parse(Row[Helpers.PropName(() => Purchse1.PriceEach)].ToString());
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.VatId)]))
                                {
                                    Purchse1.VatId = (Int32)Row[Helpers.PropName(() => Purchse1.VatId)];
                                    // The rate is taken from the chosen tax id, not from the row's
                                    // VatRate column; when the VatId column is DBNull neither the
                                    // id nor the rate is set here.
                                    Purchse1.VatRate = Purchse1.VatId.HasValue ? IXTETOR.Tax.RateBy((Int32)Purchse1.VatId) : IXTETOR.Tax.DefaultRate();
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.Received)]))
                                {
                                    Purchse1.Received = (bool)Row[Helpers.PropName(() => Purchse1.Received)];
                                }
                                // The new line's generated id is written back into the row, so the
                                // grid row now carries the key of the line it created.
                                Row[Helpers.PropName(() => Purchse1.PurchaseDetailsId)] = Add(Purchse1);
                                break;

                            case DataRowState.Deleted:

                                // Values of a deleted row can only be read through
                                // DataRowVersion.Original; reading the current version of a
                                // deleted DataRow throws.
                                Delete((int)Row[Helpers.PropName(() => Purchse1.PurchaseDetailsId), DataRowVersion.Original]);

                                break;

                            case DataRowState.Modified:

                                // The existing line is loaded through ctx so the Update call at
                                // the end of this branch sends a tracked entity.
                                var Purchase2 = Purchases.PurchaseDetails.PurchaseDetail((int)Row[Helpers.PropName(() => Purchse1.PurchaseDetailsId)], ctx);

                                Purchase2.PurchaseId = PurchaseNo;

                                // Unlike the Added branch, every field is overwritten: a DBNull
                                // column clears the text and number fields to null.
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.Description)]))
                                {
                                    Purchase2.Description = (string)Row[Helpers.PropName(() => Purchse1.Description)];
                                }
                                else
                                {
                                    Purchase2.Description = null;
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.OurSku)]))
                                {
                                    Purchase2.OurSku = (string)Row[Helpers.PropName(() => Purchse1.OurSku)];
                                }
                                else
                                {
                                    Purchase2.OurSku = null;
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.SupplierSku)]))
                                {
                                    Purchase2.SupplierSku = (string)Row[Helpers.PropName(() => Purchse1.SupplierSku)];
                                }
                                else
                                {
                                    Purchase2.SupplierSku = null;
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.OurOrderNo)]))
                                {
                                    Purchase2.OurOrderNo = (int)Row[Helpers.PropName(() => Purchse1.OurOrderNo)];
                                }
                                else
                                {
                                    Purchase2.OurOrderNo = null;
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.Qty)]))
                                {
                                    Purchase2.Qty = (int)Row[Helpers.PropName(() => Purchse1.Qty)];
                                }
                                else
                                {
                                    Purchase2.Qty = null;
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.PriceEach)]))
                                {
                                    Purchase2.PriceEach = decimal.Parse(Row[Helpers.PropName(() => Purchse1.PriceEach)].ToString());
                                }
                                else
                                {
                                    // DBNull values in price, rate, tax id and Received are
                                    // replaced with defaults (0, the default rate, the default tax
                                    // id and false) instead of null.
                                    Purchase2.PriceEach = 0.0M;
                                }
                                // Modified rows take VatRate from the row's own column, while
                                // Added rows derive it from VatId, so the two branches can store
                                // different rates for the same id.
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.VatRate)]))
                                {
                                    Purchase2.VatRate = (double)Row[Helpers.PropName(() => Purchse1.VatRate)];
                                }
                                else
                                {
                                    Purchase2.VatRate = IXTETOR.Tax.DefaultRate();
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.VatId)]))
                                {
                                    Purchase2.VatId = (int)Row[Helpers.PropName(() => Purchse1.VatId)];
                                }
                                else
                                {
                                    Purchase2.VatId = IXTETOR.Tax.Default();
                                }
                                if (!Helpers.IsDBNull(Row[Helpers.PropName(() => Purchse1.Received)]))
                                {
                                    Purchase2.Received = (bool)Row[Helpers.PropName(() => Purchse1.Received)];
                                }
                                else
                                {
                                    Purchase2.Received = false;
                                }

                                // Saved one row at a time; rows handled before a failure stay
                                // saved, since each line is sent by its own SaveChanges.
                                Update(Purchase2, ctx);

                                break;

                        }//eos

                    }//eol

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Updates purchase line item.
            /// </summary>
            /// <param name="PurchaseDetail">PurchaseDetail line.</param>
            public static void Update(PurchaseDetail PurchaseDetail, PelviriaEntities ctx = null)
            {
                try
                {
                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // As with the purchase Update, the line should be tracked by the context
                    // passed in for UpdateObject to send it.
                    ctx.UpdateObject(PurchaseDetail);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Lists purchase details.
            /// </summary>
            /// <param name="PurchaseNo">Purchase No.</param>
            /// <returns></returns>
            public static List<PurchaseDetail> List(int PurchaseNo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Loads full line entities for one purchase; Tax and Total build their
                    // calculations from this list.
                    return ctx.PurchaseDetails.Where(pd => pd.PurchaseId == PurchaseNo).ToList();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Lists purchase details as strongly typed data table.
            /// </summary>
            /// <param name="PurchaseNo">Purchase No.</param>
            /// <returns></returns>
            public static PurchaseDetailsDataTable ListDataTable(int PurchaseNo, PelviriaEntities ctx = null)
            {

                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Builds a fresh typed table each call, so changes made to an earlier table
                    // are not carried into it.
                    var JobDetails = new PurchaseDetailsDataTable();

                    var Job = ctx.PurchaseDetails.Where(pd => pd.PurchaseId == PurchaseNo);

                    // Each line read from the context becomes one typed row, copied field by
                    // field.
                    foreach (var P in Job)
                    {

                        // GetNewRow goes through the typed table's row builder, so the row starts
                        // with empty strings in Description, OurSku and SupplierSku.
                        var R = JobDetails.GetNewRow();

                        R.PurchaseDetailsId = P.PurchaseDetailsId;
                        // Nullable fields are copied only when they hold a value, so a null leaves
                        // the column at its DBNull default.
                        if (!Helpers.IsNull(P.PurchaseId))
                        {
                            R.PurchaseId = P.PurchaseId;
                        }
                        R.Description = P.Description;
                        R.OurSku = P.OurSku;
                        if (!Helpers.IsNull(P.OurOrderNo))
                        {
                            R.OurOrderNo = P.OurOrderNo;
                        }
                        R.SupplierSku = P.SupplierSku;
                        if (!Helpers.IsNull(P.Qty))
                        {
                            R.Qty = P.Qty;
                        }
                        if (!Helpers.IsNull(P.PriceEach))
                        {
                            // The entity's decimal price is converted to double to fit the table's
                            // column type.
                            R.PriceEach = (double)P.PriceEach;
                        }
                        if (!Helpers.IsNull(P.VatRate))
                        {
                            R.VatRate = P.VatRate;
                        }
                        if (!Helpers.IsNull(P.VatId))
                        {
                            R.VatId = P.VatId;
                        }
                        if (!Helpers.IsNull(P.Received))
                        {
                            R.Received = P.Received;
                        }

                        // Rows added this way start in the Added state until AcceptChanges is
                        // called on the table, and Update(DataTable) treats Added rows as new
                        // lines to insert.
                        JobDetails.Add(R);

                    }

                    return JobDetails;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Has the table got changes?
            /// </summary>
            public static bool HasChanges(DataTable dt)
            {

                // GetChanges returns null when no row is added, modified or deleted, so a table
                // whose changes were accepted reports false.
                return dt.GetChanges() != null;

            }//eof
            #endregion

        }

        /// <summary>
        /// Typed Table class
        /// </summary>
        public class PurchaseDetailDataRow : System.Data.DataRow
        {
            /// <summary>
            /// Created only through the table's row builder; the three text columns start as empty
            /// strings instead of DBNull.
            /// </summary>
            internal PurchaseDetailDataRow(System.Data.DataRowBuilder builder) : base(builder)
            {
                this.Description = string.Empty;
                this.OurSku = string.Empty;
                this.SupplierSku = string.Empty;
            }

            public int PurchaseDetailsId
            {
                get
                {
                    // Each property reads and writes the column with the same name, so a column
                    // rename in the table constructor has to be matched here.
                    return ((int)(base["PurchaseDetailsId"]));
                }
                set
                {
                    base["PurchaseDetailsId"] = value;
                }
            }

            public int? PurchaseId
            {
                get
                {
                    return ((int?)(base["PurchaseId"]));
                }
                set
                {
                    base["PurchaseId"] = value;
                }
            }

            public string Description
            {
                get
                {
                    return ((string)(base["Description"]));
                }
                set
                {
                    base["Description"] = value;                        
                }
            }

            public string OurSku
            {
                get
                {
                    // Returns an empty string instead of DBNull when the SKU column is empty.
                    if (!Helpers.IsDBNull(base["OurSku"]))
                        return ((string)(base["OurSku"]));
                    else
                        return string.Empty;
                }
                set
                {
                    base["OurSku"] = value;
                }
            }

            public int? OurOrderNo
            {
                get
                {
                    return ((int?)(base["OurOrderNo"]));
                }
                set
                {
                    base["OurOrderNo"] = value;
                }
            }

            public string SupplierSku
            {
                get
                {
                    return ((string)(base["SupplierSku"]));
                }
                set
                {
                    base["SupplierSku"] = value;                            
                }
            }

            public int? Qty
            {
                get
                {
                    return ((int?)(base["Qty"]));
                }
                set
                {
                    base["Qty"] = value;
                }
            }

            public double? PriceEach
            {
                get
                {
                    return ((double?)(base["PriceEach"]));
                }
                set
                {

                    // Whatever Helpers.IsDBNull reports as null is stored in the column as null;
                    // any other value is stored as it is.
                    if (Helpers.IsDBNull(value))
                    {
                        base["PriceEach"] = null;
                    }
                    else
                    {
                        base["PriceEach"] = value;
                    }
                }
            }

            public double? VatRate
            {
                get
                {
                    return ((double?)(base["VatRate"]));
                }
                set
                {
                    base["VatRate"] = value;
                }
            }

            public int? VatId
            {
                get
                {
                    return ((int?)(base["VatId"]));
                }
                set
                {
                    base["VatId"] = value;
                }
            }

            public bool? Received
            {
                get
                {
                    // Reports false when the column holds DBNull, so an unset Received reads as
                    // not received.
                    if (!Helpers.IsDBNull(base["Received"]))
                        return ((bool?)(base["Received"]));
                    else
                        return false;
                }
                set
                {
                    base["Received"] = value;
                }
            }

        }//eoc

        /// <summary>
        /// Typed Table class
        /// </summary>
        public delegate void PurchaseDetailsRowChangedDlgt(PurchaseDetailsDataTable sender, PurchaseDetailRowChangedEventArgs args);

        /// <summary>
        /// Typed Table class
        /// </summary>
        public class PurchaseDetailsDataTable : DataTable
        {

            /// <summary>
            /// Typed Table class
            /// </summary>
            public event PurchaseDetailsRowChangedDlgt PersonRowChanged;

            /// <summary>
            /// The cast holds because this table creates its rows as PurchaseDetailDataRow through
            /// NewRowFromBuilder.
            /// </summary>
            public PurchaseDetailDataRow this[int idx]
            {
                get
                {
                    return ((PurchaseDetailDataRow)(this.Rows[idx]));
                }
            }

            /// <summary>
            /// Defines the eleven columns whose names the row properties, ListDataTable and
            /// Update(DataTable) use for lookups; only PurchaseDetailsId is added without a column
            /// variable.
            /// </summary>
            public PurchaseDetailsDataTable()
            {

                this.Columns.Add(new DataColumn("PurchaseDetailsId", typeof(int)));

                DataColumn Col;
                // One DataColumn variable is reused for each nullable column before adding it to
                // the table.
                Col = new DataColumn("PurchaseId", typeof(int));
                Col.AllowDBNull = true;
                this.Columns.Add(Col);

                this.Columns.Add(new DataColumn("Description", typeof(string)));
                this.Columns.Add(new DataColumn("OurSku", typeof(string)));

                Col = new DataColumn("OurOrderNo", typeof(int));
                Col.AllowDBNull = true;
                this.Columns.Add(Col);

                this.Columns.Add(new DataColumn("SupplierSku", typeof(string)));

                Col = new DataColumn("Qty", typeof(int));
                Col.AllowDBNull = true;
                this.Columns.Add(Col);

                Col = new DataColumn("PriceEach", typeof(double));
                Col.AllowDBNull = true;
                this.Columns.Add(Col);

                Col = new DataColumn("VatRate", typeof(double));
                Col.AllowDBNull = true;
                this.Columns.Add(Col);

                Col = new DataColumn("VatId", typeof(int));
                Col.AllowDBNull = true;
                this.Columns.Add(Col);

                Col = new DataColumn("Received", typeof(bool));
                Col.AllowDBNull = true;
                this.Columns.Add(Col);

            }

            /// <summary>
            /// Typed Table class
            /// </summary>
            /// <param name="row">Row data.</param>
            public void Add(PurchaseDetailDataRow row)
            {
                // Adding a row marks it Added, the state Update(DataTable) inserts from.
                this.Rows.Add(row);
            }

            /// <summary>
            /// Typed Table class
            /// </summary>
            /// <param name="row">Row data.</param>
            public void Remove(PurchaseDetailDataRow row)
            {
                this.Rows.Remove(row);
            }

            /// <summary>
            /// Typed Table class
            /// </summary>
            public PurchaseDetailDataRow GetNewRow()
            {
                // NewRow calls NewRowFromBuilder below, so the returned row is always the typed
                // class and the cast holds.
                return ((PurchaseDetailDataRow)(this.NewRow()));
            }

            /// <summary>
            /// Declares the row type so the DataTable machinery creates and expects
            /// PurchaseDetailDataRow instances.
            /// </summary>
            protected override Type GetRowType()
            {
                return typeof(PurchaseDetailDataRow);
            }

            /// <summary>
            /// Every row the table creates passes through here, which is what makes the casts in
            /// the indexer, GetNewRow and OnRowChanged hold.
            /// </summary>
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                return new PurchaseDetailDataRow(builder);
            }

            /// <summary>
            /// The base handler runs first, then the same change is raised again as the typed
            /// PersonRowChanged event with the row already cast.
            /// </summary>
            protected override void OnRowChanged(DataRowChangeEventArgs e)
            {

                base.OnRowChanged(e);
                var Args = new PurchaseDetailRowChangedEventArgs(e.Action, ((PurchaseDetailDataRow)(e.Row)));
                this.OnPersonRowChanged(Args);

            }

            /// <summary>
            /// Typed Table class
            /// </summary>
            /// <param name="args">Event.</param>
            protected virtual void OnPersonRowChanged(PurchaseDetailRowChangedEventArgs args)
            {
                // Checked so that raising the event with no subscribers does nothing instead of
                // throwing.
                if ((this.PersonRowChanged != null))
                {
                    this.PersonRowChanged(this, args);
                }
            }
        }

        /// <summary>
        /// Typed Table class
        /// </summary>
        public class PurchaseDetailRowChangedEventArgs
        {

            /// <summary>
            /// Set once by the constructor and exposed read-only through Row and Action.
            /// </summary>
            protected PurchaseDetailDataRow DataRow;

            protected System.Data.DataRowAction DataRowAction;

            /// <summary>
            /// Pairs the DataTable change action with the typed row it applies to.
            /// </summary>
            public PurchaseDetailRowChangedEventArgs(DataRowAction action, PurchaseDetailDataRow row)
            {
                this.DataRowAction = action;
                this.DataRow = row;
            }

            public System.Data.DataRowAction Action
            {
                get
                {
                    return this.DataRowAction;
                }
            }

            public PurchaseDetailDataRow Row
            {
                get
                {
                    return this.DataRow;
                }
            }
        }

        /// <summary>
        /// Convenience methods for Statuses. Component for managing purchase statuses or work order statuses.
        /// </summary>
        public static class Statuses
        {

            /// <summary>
            /// Purchase statuses supported.
            /// </summary>    
            public enum Status { Cancelled=1,InProgress,OnOrder,Received}

            /// <summary>
            /// Returns list of purchase statuses.
            /// </summary>
            public static List<PurchaseStatus> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Sorted by Description, so the order follows the status text rather than the
                    // status ids.
                    return ctx.PurchaseStatuses.OrderBy(ps => ps.Description).ToList();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

        }
        /// <summary>
        /// Convenience methods for Types. Component for managing Purchase types.
        /// </summary>
        public static class Types
        {

            /// <summary>
            /// Adds new purchase type.
            /// </summary>
            /// <param name="PurchaseType">PurchaseType.</param>
            public static int Add(PurchaseType PurchaseType, PelviriaEntities ctx = null)
            {
                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // The generated PurchaseTypeId is read after SaveChanges writes the stored key
                    // back into the object.
                    ctx.AddToPurchaseTypes(PurchaseType);
                    ctx.SaveChanges();

                    return PurchaseType.PurchaseTypeId;
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Deletes purchase type.
            /// </summary>
            /// <param name="PurchaseType">PurchaseType.</param>
            public static void Delete(PurchaseType PurchaseType, PelviriaEntities ctx = null)
            {
                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // DeleteObject needs the type to be tracked by this context, which the
                    // id-based overload below ensures by loading it first.
                    ctx.DeleteObject(PurchaseType);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Deletes purchase type.
            /// </summary>
            /// <param name="PurchaseTypeId">Purchase type ID.</param>
            public static void Delete(int PurchaseTypeId, PelviriaEntities ctx = null)
            {
                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Loaded and deleted through the same context so DeleteObject finds a tracked
                    // entity.
                    var PurchaseType = Purchases.Types.Type(PurchaseTypeId, ctx);
                    Purchases.Types.Delete(PurchaseType, ctx);
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Lists purchase types.
            /// </summary>
            /// <returns></returns>
            public static List<PurchaseType> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Sorted by Description, the same ordering used for statuses.
                    return ctx.PurchaseTypes.OrderBy(pt => pt.Description).ToList();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Get a single purchase type.
            /// </summary>
            /// <param name="PurchaseTypeId">Purchase type ID.</param>
            public static PurchaseType Type(int PurchaseTypeId, PelviriaEntities ctx = null)
            {
                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Returns null when no type has this id.
                    return ctx.PurchaseTypes.Where(pt => pt.PurchaseTypeId == PurchaseTypeId).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Updates purchase type.
            /// </summary>
            /// <param name="PurchaseType">PurchaseType.</param>
            public static void Update(PurchaseType PurchaseType, PelviriaEntities ctx = null)
            {
                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    ctx.UpdateObject(PurchaseType);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Updates purchase types.
            /// </summary>
            /// <param name="PurchaseTypes">Purchase types.</param>
            public static void Update(DataTable PurchaseTypes, PelviriaEntities ctx = null)
            {
                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Same row-state dispatch as the line-item update: Unchanged rows are skipped
                    // and row states are not reset afterwards.
                    foreach (System.Data.DataRow Row in ((DataTable)PurchaseTypes).Rows)
                    {

                        if (Row.RowState == DataRowState.Unchanged)
                            continue;

                        PurchaseType PurchaseType = new PurchaseType();

                        switch (Row.RowState)
                        {

                            case DataRowState.Added:

                                // The Description column is cast directly, so Added rows need a
                                // value there.
                                PurchaseType.Description = (string)Row["Description"];
                                var TypeCode = Row["PurchaseTypeCode"];
                                // A null code is rejected with the same message as one that cannot
                                // be used as a number.
                                if (Helpers.IsNull(TypeCode))
                                {
                                    throw new Exception("Purchase Type Code is invalid");
                                }
                                var Result = 0;
                                // A failed parse leaves Result at 0, so text such as "abc" and an
                                // explicit "0" are both rejected by the check below; "12" gives
                                // 12.
                                int.TryParse(TypeCode.ToString(), out Result);
                                if (Result == 0)
                                {
                                    throw new Exception("Purchase Type Code is invalid");
                                }
                                PurchaseType.PurchaseTypeCode = Result;
                                // A DBNull IsVatable is stored as null rather than false.
                                PurchaseType.IsVatable = Row["IsVatable"] == DBNull.Value ? null : (Boolean?)Row["IsVatable"];

                                // The generated id is written back into the grid row.
                                Row["PurchaseTypeId"] = Add(PurchaseType);

                                break;

                            case DataRowState.Deleted:

                                // Deleted rows are read through their Original version, the only
                                // version a deleted DataRow allows.
                                Delete((Int32)Row[Helpers.PropName(() => PurchaseType.PurchaseTypeId), DataRowVersion.Original]);

                                break;

                            case DataRowState.Modified:

                                // The type is loaded through ctx so the Update call at the end of
                                // this branch sends a tracked entity.
                                var PurchaseType1 = Type((Int32)Row[Helpers.PropName(() => PurchaseType.PurchaseTypeId)], ctx);

                                PurchaseType1.Description = (string)Row[Helpers.PropName(() => PurchaseType1.Description)];
                                // Modified rows cast the code straight to Int32, without the null
                                // and zero checks the Added branch applies.
                                PurchaseType1.PurchaseTypeCode = (Int32)Row[Helpers.PropName(() => PurchaseType1.PurchaseTypeCode)];
                                PurchaseType1.IsVatable = Row["IsVatable"] == DBNull.Value ? null : (Boolean?)Row["IsVatable"];

                                Update(PurchaseType1, ctx);

                                break;

                        }//eos

                    }//eol

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Number of purchases pointing at a Type.
            /// </summary>
            /// <param name="PurchaseTypeId">Purchase type ID.</param>
            /// <returns></returns>
            public static Int32 ReferenceCount(int PurchaseTypeId, PelviriaEntities ctx = null)
            {
                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();


                    // Matching purchases are loaded and then counted in memory, so the work grows
                    // with the number of purchases using this type.
                    return ctx.Purchases.Where(x => x.PurchaseTypeId == PurchaseTypeId).ToList().Count();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

        }
        /// <summary>
        /// Convenience methods for InternalNotes. Component for managing Purchase notes.
        /// </summary>
        public static class InternalNotes
        {
            /// <summary>
            /// Returns all notes for a purchase.
            /// </summary>
            /// <param name="PurchaseNo">Purchase number</param>
            /// <returns></returns>
            public static string Notes(int PurchaseNo, PelviriaEntities ctx = null)
            {

                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // An unknown purchase number gives an empty string before the notes are
                    // queried.
                    if (null == Purchases.Purchase(PurchaseNo))
                        return string.Empty;

                    // All notes for the purchase are loaded, in the order the query returns them.
                    var Result = ctx.PurchaseInternalNotes.Where(x => x.PurchaseId == PurchaseNo).ToList();

                    // Notes are joined with Environment.NewLine, so "Called supplier" and "Chased
                    // delivery" come back as two lines in one string; a purchase with no notes
                    // gives an empty string.
                    return string.Join(Environment.NewLine, Result.Select(x => x.Notes).ToArray());

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            /// <summary>
            /// Adds a note to purchase.
            /// </summary>
            /// <param name="Note">Note object.</param>
            public static void Add(PurchaseInternalNote Note, PelviriaEntities ctx = null)
            {

                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Saves the note exactly as built by the caller; no fields are filled in here.
                    ctx.AddToPurchaseInternalNotes(Note);
                    ctx.SaveChanges();

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof

            /// <summary>
            /// Adds a note to purchase.
            /// </summary>
            /// <param name="UserId">User who added the note.</param>
            /// <param name="Note">Note string.</param>
            public static void Add(int PurchaseNo, int UserId, string Note, PelviriaEntities ctx = null)
            {

                try
                {

                    if (null == ctx)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    //Save internal note.
                    var InternalNote = new PurchaseInternalNote();

                    // Builds the note from the given text, user and purchase number.
                    InternalNote.Notes = Note;
                    InternalNote.UserId = UserId;
                    InternalNote.PurchaseId = PurchaseNo;
                    // Stamped with local machine time at the moment of the call.
                    InternalNote.DateAdded = System.DateTime.Now;

                    ctx.AddToPurchaseInternalNotes(InternalNote);
                    // Saved straight away on ctx, so any other pending changes on a shared context
                    // are sent too.
                    ctx.SaveChanges();

                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }//eof     

        }

    }//eoc

}//eon
