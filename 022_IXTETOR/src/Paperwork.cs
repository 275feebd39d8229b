/*
 * Stores and reads printable report layouts: reports, their ordered sections and each section's
 * elements, plus the merge fields and format strings they use, the print menus that list them, and
 * each POS computer's print choices. Most methods take an optional context. When none is passed,
 * reads open one from RenvaTraConnector.ContextNoTracking and writes open one from
 * ContextWithTracking, so a caller that passes its own context makes several calls share it. Copy
 * and XML import both go through PaperworkDocument, which reads a report with its sections and
 * elements and stores them as new rows by zeroing ids and relinking foreign keys. Exceptions from
 * the data service are rethrown as whatever Exceptions.TranslatedException returns.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using IXTETOR.db;

namespace IXTETOR
{
    /// <summary>
    /// Paperwork (printable report layouts): the reports, their sections, merge fields, print menus
    /// and the POS print choices, read and written through the data service.
    /// </summary>
    public static class Paperwork
    {
        /// <summary>
        /// Reports.ReportTypeId: which record a paperwork prints, and so which merge fields and
        /// cache it uses. Section and General hold the merge fields every type can use.
        /// </summary>
        public enum ReportTypes
        {
            /// <summary>
            /// The numbers are the ReportTypeId values stored in the database, and queries compare
            /// against them after an int cast, so renumbering a member stops it matching its rows.
            /// </summary>
            Customer = 1,
            Product = 2,
            Order = 3,
            Purchase = 4,
            Section = 5,
            General = 6,
            // The names other screens give these types, each the type its caller prints: a statement lists the
            // customer's invoices, product paperwork adds its details once for the product, order paperwork one
            // row per line.
            Customers = Customer,
            /// <summary>
            /// Each alias has the same value as its base member, so passing Invoice to List or
            /// MergeFields.List filters on 1 exactly as Customer does, and CreditNote filters on 3
            /// like Order.
            /// </summary>
            CustomerOrder = Customer,
            CustomerSamePageStock = Customer,
            Invoice = Customer,
            rtStatement = Customer,
            Products = Product,
            ProductSamePageStock = Product,
            CustomerStatement = Product,
            OrdersAndInvoices = Order,
            OrderSamePageStock = Order,
            CreditNote = Order,
            SupplierInvoice = Order,
            PurchaseOrders = Purchase,
            PurchasesSamePageStock = Purchase,
            PurchaseOrder = Purchase,
            PurchaseOrderForm = Purchase,
            PurchaseOrderReport = Purchase,
            SupplierOrder = Purchase
        }

        /// <summary>
        /// ReportSections.ReportSectionTypeId.
        /// </summary>
        public enum ReportSectionTypes
        {
            /// <summary>
            /// These values are stored as ReportSectionTypeId, so they must keep these numbers.
            /// </summary>
            DocumentHeader = 1,
            PageHeader = 2,
            Details = 3,
            DocumentFooter = 4,
            PageFooter = 5
        }

        /// <summary>
        /// ReportElements.ReportElementTypeId.
        /// </summary>
        public enum ReportElementTypes
        {
            /// <summary>
            /// Unknown is 0, the default of the enum, so an element whose type was never set reads
            /// as Unknown.
            /// </summary>
            Unknown = 0,
            TextBox = 1,
            Picture = 2,
            MergeField = 3,
            Line = 4,
            Box = 5
        }

        public enum BorderStyles
        {
            /// <summary>
            /// None is 0, so an unset border reads as no border.
            /// </summary>
            None = 0,
            Solid = 1,
            Dotted = 2,
            Dashed = 3,
            DashDot = 4,
            Double = 5
        }

        /// <summary>
        /// ReportMergeFields.DataTypeId: how a merge field's value is cast and entered.
        /// </summary>
        public enum DataTypes
        {
            /// <summary>
            /// Unknown is 0, the default, so a field without a stored type reads as Unknown.
            /// </summary>
            Unknown = 0,
            WholeNumber = 1,
            Text = 2,
            Date = 3,
            Currency = 4,
            Bool = 5,
            Decimal = 6,
            Percentage = 7,
            Number = 8,
            MultilineText = 9,
            LookupCode = 10,
            CheckBox = 11,
            Formula = 12
        }

        /// <summary>
        /// One format string offered for a merge field's data type.
        /// </summary>
        public class FormatStringListView
        {
            public string FormatString { get; set; }
            public string Description { get; set; }
        }

        /// <summary>
        /// The format strings stored for a data type.
        /// </summary>
        public static List<FormatStringListView> ListFormatString(DataTypes dataTypeId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                // The enum is cast to int to compare with the numeric DataTypeId column; for
                // example, Currency gives 4.
                var id = (int)dataTypeId;
                // The first ToList runs the filter in the database, and the projection into
                // FormatStringListView then runs in memory over the fetched rows; no order is set,
                // so rows come back in whatever order the query returns.
                return ctx.ReportFormatStrings.Where(f => f.DataTypeId == id).ToList()
                    .Select(f => new FormatStringListView { FormatString = f.FormatString, Description = f.Description })
                    .ToList();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        /// <summary>
        /// An id and name pair for one paperwork, filled by ListCustomerAndOrders from ReportId and
        /// ReportDescription.
        /// </summary>
        public class CustomerAndOrdersListView
        {
            public int PaperworkId { get; set; }
            public string PaperworkName { get; set; }
        }

        /// <summary>
        /// Returns null when no report has the id, because FirstOrDefault is used rather than
        /// First.
        /// </summary>
        public static Report Report(int reportId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                return ctx.Reports.Where(r => r.ReportId == reportId).FirstOrDefault();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        public static string Description(int reportId, PelviriaEntities ctx = null)
        {
            // Returns null both when the report is missing and when its description is null.
            return Report(reportId, ctx)?.ReportDescription;
        }

        /// <summary>
        /// Every paperwork, or those of one type.
        /// </summary>
        public static List<Report> List(ReportTypes? reportType, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                // A null type means no filter: every report, sorted by description.
                if (reportType == null) { return ctx.Reports.OrderBy(r => r.ReportDescription).ToList(); }
                // For example, Order gives 3, so only reports stored with ReportTypeId 3 are
                // returned.
                int typeId = (int)reportType.Value;
                return ctx.Reports.Where(r => r.ReportTypeId == typeId).OrderBy(r => r.ReportDescription).ToList();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        /// <summary>
        /// The customer and order paperwork, as the POS print choices list it.
        /// </summary>
        public static List<CustomerAndOrdersListView> ListCustomerAndOrders(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                // Matches type ids 1 and 3, so paperwork saved under the aliases (Invoice,
                // CreditNote and others) is included as well. Sorting runs in the database and the
                // projection runs in memory after the first ToList.
                return ctx.Reports.Where(r => r.ReportTypeId == (int)ReportTypes.Customer || r.ReportTypeId == (int)ReportTypes.Order)
                    .OrderBy(r => r.ReportDescription).ToList()
                    .Select(r => new CustomerAndOrdersListView { PaperworkId = r.ReportId, PaperworkName = r.ReportDescription })
                    .ToList();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        /// <summary>
        /// Returns the same instance it was given. Store reads stored.ReportId right after this
        /// call, relying on SaveChanges filling in the generated key.
        /// </summary>
        public static Report Add(Report report, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                // The string must name the entity set the object is added to.
                ctx.AddObject("Reports", report);
                ctx.SaveChanges();
                return report;
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        /// <summary>
        /// Deletes the paperwork with its menu entries and sections.
        /// </summary>
        public static void Delete(int reportId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                // ToList takes the matching menu rows before any are deleted, so the loop does not
                // enumerate a query while changing it. These deletions are only marked here and
                // are committed by the next SaveChanges on ctx.
                foreach (var menu in ctx.ReportsMenus.Where(m => m.ReportId == reportId).ToList()) { ctx.DeleteObject(menu); }
                // Passes the same ctx, so each Sections.Delete call, which saves on its own, also
                // commits the menu deletions marked above. The report row is removed only after
                // its sections and elements.
                foreach (var section in ctx.ReportSections.Where(s => s.ReportId == reportId).ToList()) { Sections.Delete(section.ReportSectionId, ctx); }
                var report = ctx.Reports.Where(r => r.ReportId == reportId).FirstOrDefault();
                // A missing report is not an error; the deletions already marked are still saved.
                if (report != null) { ctx.DeleteObject(report); }
                ctx.SaveChanges();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        /// <summary>
        /// The permission that lets a user print the paperwork, named as
        /// Users.Permissions.Add names it for a report.
        /// </summary>
        public static string PermissionMnemonic(int reportId, PelviriaEntities ctx = null)
        {
            var report = Report(reportId, ctx);
            if (report == null) { return null; }
            // A null ReportTypeId becomes 0 here, and the type description is looked up by that
            // id.
            var type = Types.Type(report.ReportTypeId.GetValueOrDefault(), ctx);
            // For example, type "Customer" and report "Sales Invoice (A4)" give
            // "ALLOW_PRINT_CUSTOMER_SALES_INVOICE_A4"; only spaces become underscores and
            // parentheses are dropped, while every other character is kept.
            return "ALLOW_PRINT_" + type.ReportTypeDescription.ToUpper() + "_" + report.ReportDescription.ToUpper().Replace(" ", "_").Replace("(", "").Replace(")", "");
        }

        public static List<ReportSection> PaperworkSections(int reportId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                // Sections come back in SortOrder, the order Read copies them in.
                return ctx.ReportSections.Where(s => s.ReportId == reportId).OrderBy(s => s.SortOrder).ToList();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        /// <summary>
        /// The printer the paperwork prints on unless the user picks another.
        /// </summary>
        public static string DefaultPrinter(int reportId, PelviriaEntities ctx = null)
        {
            // Returns null when the report is missing or has no default printer.
            return Report(reportId, ctx)?.DefaultPrinterName;
        }

        /// <summary>
        /// Stores a copy of the paperwork, its sections and their elements under a new name.
        /// </summary>
        public static Report Copy(int reportId, string newName, PelviriaEntities ctx = null)
        {
            // Read throws IXTETORDataNotFoundException for an unknown id, so no copy is attempted.
            // For example, Copy(7, "Label copy") adds a new report with a new id, and its sections
            // and elements point at that new id.
            var document = PaperworkDocument.Read(reportId, ctx);
            // Only the description changes; every other report column, including SortOrder and
            // ZOrder of its parts, is copied as read.
            document.Report.ReportDescription = newName;
            return document.Store(ctx);
        }

        /// <summary>
        /// A paperwork with its sections and their elements, as exported to and imported from XML.
        /// </summary>
        public class PaperworkDocument
        {
            /// <summary>
            /// Holds the report's own row. Store zeroes its id and relinks the sections to the id
            /// of the newly added row.
            /// </summary>
            public Report Report { get; set; }
            /// <summary>
            /// The initializer keeps Sections non-null for a document with no sections, and
            /// XmlSerializer adds the deserialized sections to this list.
            /// </summary>
            public List<DocumentSection> Sections { get; set; } = new List<DocumentSection>();

            public class DocumentSection
            {
                public ReportSection ReportSection { get; set; }
                /// <summary>
                /// The section's elements, in the ZOrder that Elements.List returns.
                /// </summary>
                public List<ReportElement> Elements { get; set; } = new List<ReportElement>();
            }

            /// <summary>
            /// Sections come from PaperworkSections, in SortOrder, and each section's elements from
            /// Elements.List, in ZOrder, all read through the same ctx.
            /// </summary>
            internal static PaperworkDocument Read(int reportId, PelviriaEntities ctx)
            {
                // Qualified with Paperwork because inside this class the name Report means the
                // document's Report property, which hides the outer method.
                var report = Paperwork.Report(reportId, ctx);
                if (report == null) { throw new Exceptions.IXTETORDataNotFoundException("Paperwork " + reportId + " does not exist."); }
                return new PaperworkDocument
                {
                    Report = report,
                    Sections = PaperworkSections(reportId, ctx).Select(s => new DocumentSection { ReportSection = s, Elements = Elements.List(s.ReportSectionId, ctx) }).ToList()
                };
            }

            /// <summary>
            /// Adds the paperwork as a new one: new ids for it, its sections and elements.
            /// </summary>
            internal Report Store(PelviriaEntities ctx)
            {
                // A zero id makes Add insert a new row with a generated key instead of referring
                // to the source row.
                Report.ReportId = 0;
                // The navigation is cleared so that AddObject adds only the report, not the
                // related ReportType object with it; ReportTypeId still links the type.
                Report.ReportType = null;
                var stored = Add(Report, ctx);
                foreach (var section in Sections)
                {
                    // Each section is zeroed and pointed at the new report before it is added, so
                    // it gets its own new key.
                    section.ReportSection.ReportSectionId = 0;
                    section.ReportSection.ReportId = stored.ReportId;
                    // As with ReportType above, the navigation is cleared so that only the section
                    // is added; the ReportId foreign key does the linking.
                    section.ReportSection.Report = null;
                    // Qualified with Paperwork because the document's own Sections property hides
                    // the nested Sections class here. Each Add saves on its own, so if one fails
                    // part-way, the rows already added stay stored.
                    var storedSection = Paperwork.Sections.Add(section.ReportSection, ctx);
                    foreach (var element in section.Elements)
                    {
                        // Elements are relinked to the section id just generated; their ZOrder
                        // values are kept, so stacking stays the same.
                        element.ReportElementId = 0;
                        element.ReportSectionId = storedSection.ReportSectionId;
                        element.ReportSection = null;
                        Elements.Add(element, ctx);
                    }
                }
                return stored;
            }
        }

        public static class Export
        {
            /// <summary>
            /// Read throws for an unknown report before the file is opened.
            /// </summary>
            public static void ToXML(int reportId, string fileName, PelviriaEntities ctx = null)
            {
                var document = PaperworkDocument.Read(reportId, ctx);
                // StreamWriter creates the file or overwrites an existing one, and the using block
                // closes it even if serialization throws.
                using (var writer = new StreamWriter(fileName))
                {
                    // The whole graph is written, including Report.Version, which FromXML compares
                    // with the running schema.
                    new XmlSerializer(typeof(PaperworkDocument)).Serialize(writer, document);
                }
            }
        }

        public static class Imports
        {
            /// <summary>
            /// Adds the paperwork exported to the file. Null when it was exported by another schema
            /// version, false when the file is no exported paperwork, true once stored.
            /// </summary>
            public static bool? FromXML(string fileName, PelviriaEntities ctx = null)
            {
                PaperworkDocument document;
                try
                {
                    // I/O errors such as a missing file are not caught here, so they reach the
                    // caller as exceptions rather than as false.
                    using (var reader = new StreamReader(fileName))
                    {
                        document = (PaperworkDocument)new XmlSerializer(typeof(PaperworkDocument)).Deserialize(reader);
                    }
                }
                catch (InvalidOperationException)
                {
                    return false;
                }
                // A file that parses but has no report element is also treated as not being
                // exported paperwork.
                if (document?.Report == null) { return false; }
                // A version mismatch returns null before anything is stored, so no partial import
                // happens.
                if (document.Report.Version != Config.SchemaVersion) { return null; }
                // Store zeroes every id, so an import always adds new rows and never overwrites
                // the paperwork it was exported from.
                document.Store(ctx);
                return true;
            }
        }

        public static class Elements
        {
            public static List<ReportElement> List(int reportSectionId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                    // Ordered by ZOrder, the order in which Read copies elements.
                    return ctx.ReportElements.Where(e => e.ReportSectionId == reportSectionId).OrderBy(e => e.ZOrder).ToList();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            /// <summary>
            /// As List, but an empty list where the elements can't be read.
            /// </summary>
            public static List<ReportElement> ListSafe(int reportSectionId, PelviriaEntities ctx = null)
            {
                try
                {
                    // Any exception, including the translated one thrown by List, gives an empty
                    // list, so a caller can't tell a failed read from a section with no elements.
                    return List(reportSectionId, ctx);
                }
                catch (Exception)
                {
                    return new List<ReportElement>();
                }
            }

            public static ReportElement Add(ReportElement element, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                    // The passed instance is added and returned; Store reads nothing from it
                    // afterwards.
                    ctx.AddObject("ReportElements", element);
                    ctx.SaveChanges();
                    return element;
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            /// <summary>
            /// Deletes every element of the section.
            /// </summary>
            public static void Delete(int reportSectionId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                    // Only the elements are deleted; the section row stays. With no matching
                    // elements, SaveChanges has nothing to commit.
                    foreach (var element in ctx.ReportElements.Where(e => e.ReportSectionId == reportSectionId).ToList()) { ctx.DeleteObject(element); }
                    ctx.SaveChanges();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }
        }

        public static PaperworkCache GetPaperworkCache(int primaryKey, ReportTypes reportType, int reportId, int? arg, PelviriaEntities ctx = null)
        {
            // Arguments are passed in the constructor's order, which differs from this method's:
            // reportId comes before arg, and reportType comes last.
            return new PaperworkCache(primaryKey, reportId, arg, reportType);
        }

        public static class Types
        {
            public static ReportType Type(int reportTypeId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                    // Returns null when no type has the id; PermissionMnemonic passes 0 here for a
                    // report without a type.
                    return ctx.ReportTypes.Where(t => t.ReportTypeId == reportTypeId).FirstOrDefault();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }
        }

        public static class Sections
        {
            public static ReportSection Add(ReportSection section, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                    ctx.AddObject("ReportSections", section);
                    ctx.SaveChanges();
                    return section;
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            /// <summary>
            /// Deletes the section and its elements.
            /// </summary>
            public static void Delete(int reportSectionId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                    // Elements are marked for deletion before their section, and both are saved in
                    // the single SaveChanges below.
                    foreach (var element in ctx.ReportElements.Where(e => e.ReportSectionId == reportSectionId).ToList()) { ctx.DeleteObject(element); }
                    var section = ctx.ReportSections.Where(s => s.ReportSectionId == reportSectionId).FirstOrDefault();
                    // A missing section is not an error; any element deletions are still saved.
                    if (section != null) { ctx.DeleteObject(section); }
                    ctx.SaveChanges();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }
        }

        public static class MergeFields
        {
            /// <summary>
            /// A merge field dragged into a paperwork layout.
            /// </summary>
            public class PaperworkMergeField
            {
            }

            /// <summary>
            /// Matches only fields stored under this exact type id; fields stored under Section or
            /// General are returned only when those types are passed.
            /// </summary>
            public static List<ReportMergeField> List(ReportTypes reportType, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                    // For example, Product gives 2, as do its aliases such as
                    // ProductSamePageStock.
                    int typeId = (int)reportType;
                    return ctx.ReportMergeFields.Where(f => f.ReportTypeId == typeId).OrderBy(f => f.FieldName).ToList();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            /// <summary>
            /// As List, but an empty list where the type has no merge fields or they can't be read.
            /// </summary>
            public static List<ReportMergeField> ListSafe(ReportTypes reportType, PelviriaEntities ctx = null)
            {
                try
                {
                    // Any exception gives an empty list, so a failed read looks the same as a type
                    // with no fields.
                    return List(reportType, ctx) ?? new List<ReportMergeField>();
                }
                catch (Exception)
                {
                    return new List<ReportMergeField>();
                }
            }

            public static ReportMergeField Field(string fieldName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                    // Matches by name across all report types, with no ordering, so when two types
                    // share a field name, which row comes back is not fixed.
                    return ctx.ReportMergeFields.Where(f => f.FieldName == fieldName).FirstOrDefault();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }
        }

        public static class Menus
        {
            /// <summary>
            /// One paperwork as it stands on a print menu.
            /// </summary>
            public class ReportsPrintMenu
            {
                /// <summary>
                /// The first four values come from the report row; MenuId through PrePrintFormula
                /// come from the report's ReportsMenus entry on this menu.
                /// </summary>
                public int ReportId { get; set; }
                public string ReportDescription { get; set; }
                public int? ReportTypeId { get; set; }
                public string ReportTypeDescription { get; set; }
                public int MenuId { get; set; }
                public int? SortOrder { get; set; }
                public bool? DividerBefore { get; set; }
                public bool? DividerAfter { get; set; }
                public bool? FlyOutMenu { get; set; }
                public int? PrintQty { get; set; }
                public bool? PromptForQty { get; set; }
                public bool? PreviewBeforePrint { get; set; }
                public string PrePrintFormula { get; set; }
                /// <summary>
                /// The paperwork is an invoice (Reports.IsInvoice): printing it marks the record as invoiced.
                /// </summary>
                public bool IsInvoice { get; set; }
                /// <summary>
                /// What the entry prints for besides the record: the payment plan id of an instalment's entry; null otherwise.
                /// </summary>
                public int? Arg { get; set; }
            }

            /// <summary>
            /// The paperwork on the named menu (e.g. "Customers.Print"), in menu order.
            /// </summary>
            public static List<ReportsPrintMenu> List(string menuName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                    var menu = ctx.Menus.Where(m => m.MenuName == menuName).FirstOrDefault();
                    // An unknown menu name gives an empty list rather than an error.
                    if (menu == null) { return new List<ReportsPrintMenu>(); }
                    var entries = ctx.ReportsMenus.Where(m => m.MenuId == menu.MenuId).ToList();
                    // All report types are loaded once, so each entry's type description is found
                    // in memory rather than by a query per entry.
                    var types = ctx.ReportTypes.ToList();
                    return entries
                        .Select(m => new { m, r = Report(m.ReportId, ctx) })
                        .Where(d => d.r != null)
                        .Select(d => new ReportsPrintMenu
                        {
                            ReportId = d.r.ReportId,
                            ReportDescription = d.r.ReportDescription,
                            ReportTypeId = d.r.ReportTypeId,
                            ReportTypeDescription = types.FirstOrDefault(t => t.ReportTypeId == d.r.ReportTypeId)?.ReportTypeDescription,
                            MenuId = d.m.MenuId,
                            SortOrder = d.m.SortOrder,
                            DividerBefore = d.m.DividerBefore,
                            DividerAfter = d.m.DividerAfter,
                            FlyOutMenu = d.m.FlyOutMenu,
                            PrintQty = d.m.PrintQty,
                            PromptForQty = d.m.PromptForQty,
                            PreviewBeforePrint = d.m.PreviewBeforePrint,
                            PrePrintFormula = d.m.PrePrintFormula,
                            IsInvoice = d.r.IsInvoice.GetValueOrDefault()
                        })
                        .OrderBy(p => p.SortOrder)
                        .ToList();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            public static Menu Menu(int menuId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                    // Returns null when no menu has the id.
                    return ctx.Menus.Where(m => m.MenuId == menuId).FirstOrDefault();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            /// <summary>
            /// The paperwork's entry on one menu, or null when it is not on that menu.
            /// </summary>
            public static ReportsMenu Menu(int reportId, int menuId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                    // A report can be on many menus, so both ids are needed to pick one entry.
                    return ctx.ReportsMenus.Where(m => m.ReportId == reportId && m.MenuId == menuId).FirstOrDefault();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            public static List<ReportsMenu> ReportMenus(int reportId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                    // Every menu entry of the report, one per menu it appears on, in no set order.
                    return ctx.ReportsMenus.Where(m => m.ReportId == reportId).ToList();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            public static void Add(ReportsMenu menu, PelviriaEntities ctx = null)
            {
                // Wraps the single entry so that it goes through the same copy-and-save path as a
                // list.
                Add(new List<ReportsMenu> { menu }, ctx);
            }

            public static void Add(List<ReportsMenu> menus, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                    // Each entry is copied into a new ReportsMenu rather than added as passed, so
                    // the caller's objects are not attached to ctx and the new rows get their own
                    // keys. All entries are committed by the one SaveChanges below.
                    foreach (var menu in menus) { ctx.AddObject("ReportsMenus", new ReportsMenu
                    {
                        ReportId = menu.ReportId, MenuId = menu.MenuId, SortOrder = menu.SortOrder, DividerAfter = menu.DividerAfter,
                        DividerBefore = menu.DividerBefore, FlyOutMenu = menu.FlyOutMenu, PrintQty = menu.PrintQty, PromptForQty = menu.PromptForQty,
                        PreviewBeforePrint = menu.PreviewBeforePrint, PrePrintFormula = menu.PrePrintFormula
                    }); }
                    ctx.SaveChanges();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            public static void Delete(int reportId, int menuId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                    // Deletes every matching entry, duplicates included; when none match, nothing
                    // changes.
                    foreach (var menu in ctx.ReportsMenus.Where(m => m.ReportId == reportId && m.MenuId == menuId).ToList()) { ctx.DeleteObject(menu); }
                    ctx.SaveChanges();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }
        }

        /// <summary>
        /// Which paperwork a POS computer prints after a sale, how many copies and on which printer.
        /// </summary>
        public static class WhatToPrint
        {
            public static ReportsPOSWhatToPrint Paperwork(int reportId, string computerName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextNoTracking(); }
                    // The computer name must match exactly; returns null when that computer has no
                    // choice for the report.
                    return ctx.ReportsPOSWhatToPrints.Where(w => w.ReportId == reportId && w.ComputerName == computerName).FirstOrDefault();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            public static void Add(int reportId, string computerName, string printerName, int printQty, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                    // No existing row is checked, so adding the same report and computer twice
                    // leaves two rows, and Paperwork then returns whichever the query finds first.
                    ctx.AddObject("ReportsPOSWhatToPrints", new ReportsPOSWhatToPrint { ReportId = reportId, ComputerName = computerName, DefaultPrinterName = printerName, PrintQty = printQty });
                    ctx.SaveChanges();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }

            /// <summary>
            /// Clears every print choice of the computer.
            /// </summary>
            public static void Delete(string computerName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                    // Removes the computer's rows for every report at once, in one SaveChanges.
                    foreach (var w in ctx.ReportsPOSWhatToPrints.Where(w => w.ComputerName == computerName).ToList()) { ctx.DeleteObject(w); }
                    ctx.SaveChanges();
                }
                catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
            }
        }
    }
}
