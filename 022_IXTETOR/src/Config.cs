/*
 * Reads and writes named application settings, each keyed by a text mnemonic, through the static
 * Config class and its nested groups for customers, tills, finance, list views, orders, products
 * and the server. Every typed property goes through GetConfigValue. That method first asks the
 * ComputerSettings store keyed by ServerGuid, when one is set, and otherwise reads the Config
 * table of a PelviriaEntities context. The property then parses the text into a bool, int,
 * decimal, enum or DateTime. Writes go through SetConfigValue: one overload converts a value and
 * updates an existing database row, saving at once; the other puts text into ComputerSettings and
 * needs ServerGuid set first. The static Sandbox flag switches the URL and credential getters
 * between two sets of values, and helper methods for tills, tax, list-view columns and category
 * defaults query other tables using the same optional-context pattern.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using Pelviria.Shared;
using Pelviria.Installation;
using IXTETOR.db;

namespace IXTETOR
{
    /// <summary>
    /// Static holder, so its state is process-wide: Sandbox and ServerGuid affect every caller at
    /// once. Most members take an optional PelviriaEntities ctx. When it is null, a fresh tracking
    /// context is made for that one call. Passing one lets several reads and writes share a
    /// context. The write helpers call SaveChanges on whatever context they use, so any other
    /// changes pending in a shared context are committed at the same time.
    /// </summary>
    public static class Config
    {
        //Config value for unit tests
        public static bool Sandbox = false;
        /// <summary>
        /// When null or whitespace, GetConfigValue skips the ComputerSettings store and reads only
        /// the database, and the SaveToRegistry overload of SetConfigValue refuses to run. Once
        /// set, a value held in ComputerSettings for a mnemonic hides the database row with the
        /// same mnemonic on every read.
        /// </summary>
        public static string ServerGuid = null;

        //Values or paths which we need to call service layer code when we have not got access to the data access layer (e.g. boostrapped from PelviriaDataAccess.GetRenvaTra(), etc)
        public static string PelviriaWebsiteBaseUrl { get { if (!Sandbox) return "https://www.retail-suite.example/"; else return "http://test-website.example/"; } }
        /// <summary>
        /// Chosen by Sandbox in the same way as the website base URL: false gives the live address,
        /// true the test one. The choice is made on each read, so flipping Sandbox at run time
        /// changes later results but not strings a caller has already kept.
        /// </summary>
        public static string PelviriaEbayConfigBaseUrl { get { if (!Sandbox) return "https://ebay.config.retail-suite.example/"; else return "http://test-ebay-config.example/"; } }
        /// <summary>
        /// Also chosen per read from Sandbox, so the three base URLs agree on live or test as long
        /// as Sandbox is not changed between reads.
        /// </summary>
        public static string PelviriaWebServiceEbayBaseUrl { get { if (!Sandbox) return "https://ebay.retail-suite.example/"; else return "http://test-ebay.example/"; } }

        /// <summary>
        /// Relative path for the subscription service. It is readonly and the same in both Sandbox
        /// modes, so only the base URL it is joined to changes between live and test.
        /// </summary>
        public static readonly string PelviriaWebsiteSubscriptionServiceBaseUri = "api/Subscription";
        /// <summary>
        /// Relative path for the security service, joined by callers to the Sandbox-dependent
        /// website base URL in the same way as the subscription path.
        /// </summary>
        public static readonly string PelviriaWebsiteSecurityServiceBaseUri = "api/Security";
        /// <summary>
        /// Readonly and not switched by Sandbox, unlike the URL and credential getters around it,
        /// so test and live runs see the same value.
        /// </summary>
        public static readonly string PelviriaWebsitePK = "<WEBSITE_PRIVATE_KEY>";

        // eBay API c# config values, moved from the eBay c# library due to lib being a data-access dependancy and not the other way around.
        public static string PelviriaEbayAppId { get {  if (!Sandbox) return "<EBAY_APP_ID_PRODUCTION>";  else return "<EBAY_APP_ID_SANDBOX>"; } }
        /// <summary>
        /// Both branches return the same text, so this is the one credential getter in this group
        /// whose result does not depend on Sandbox.
        /// </summary>
        public static string PelviriaEbayDevId  { get {  if (!Sandbox) return "<EBAY_DEV_ID>";  else return "<EBAY_DEV_ID>"; } }
        /// <summary>
        /// Chosen by Sandbox on every read, like the app id, so the pair stays in one mode only if
        /// Sandbox is not flipped between the two reads.
        /// </summary>
        public static string PelviriaEbayCertId { get {  if (!Sandbox) return "<EBAY_CERT_ID_PRODUCTION>";  else return "<EBAY_CERT_ID_SANDBOX>"; } } 
        /// <summary>
        /// Switched by Sandbox like the app and cert ids; a caller that reads all three in one go
        /// gets a consistent live or test set.
        /// </summary>
        public static string PelviriaEbayRuName { get {  if (!Sandbox) return "<EBAY_RUNAME_PRODUCTION>";  else return "<EBAY_RUNAME_SANDBOX>"; } } 
        /// <summary>
        /// Sign-in page address chosen by Sandbox; true selects the sandbox host, false the live
        /// one.
        /// </summary>
        public static string PelviriaEbayLinkingUrl { get { if (!Sandbox) return "https://signin.ebay.com/ws/eBayISAPI.dll?SignIn"; else return "https://signin.sandbox.ebay.com/ws/eBayISAPI.dll?SignIn"; } } 

        /// <summary>
        /// Looks a setting up by mnemonic in two places, in order. First ComputerSettings, when
        /// ServerGuid is set: a non-null value there is returned at once, a null one falls through.
        /// Then the Config table, where a mnemonic with no row gives string.Empty. The typed
        /// getters never see a missing row as null; it reaches their parsing as empty text.
        /// </summary>
        public static string GetConfigValue(string Mnemonic, PelviriaEntities ctx = null)
        {
            // Whitespace-only ServerGuid counts as unset here, so the lookup goes straight to the
            // database.
            if (!string.IsNullOrWhiteSpace(ServerGuid))
            {
                try
                {
                    // A new ComputerSettings is built for each lookup. The second constructor
                    // argument is false here, as it is in the write path below.
                    string val = new ComputerSettings(ServerGuid, false).Get(Mnemonic);
                    // Null means the store has nothing for this mnemonic, so control falls to the
                    // database. An empty string is not null and is returned as is, so it hides any
                    // database value.
                    if (val != null)
                        return val;
                }
                catch (Exception ex)
                {
                    // Any failure while reading ComputerSettings ends the lookup with a message
                    // naming the mnemonic; the database is not tried as a fallback in that case.
                    throw new Exception("Could not load registry config value " + Mnemonic + " - " + ex.Message);
                }
            }

            try
            {
                // A context created here lives only for this read, so each plain property access
                // opens its own. Pass ctx to run several reads on one context.
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();
                // Matches Mnemonic exactly; if duplicate rows exist, FirstOrDefault returns
                // whichever one the store yields first.
                var dbVal = (from c in ctx.Config
                           where c.Mnemonic == Mnemonic
                           select c).FirstOrDefault();

                // Missing row gives empty text. The bool getters then throw their "must be True or
                // False" message, the int getters reach Convert with empty text, and the string
                // getters pass the empty value on.
                if (dbVal == null) return string.Empty;
                // Raw stored text, with no trimming or case change. Case folding is left to the
                // typed getters, which lower-case before matching.
                return dbVal.Value;
            }
            catch (Exception err)
            { throw Exceptions.TranslatedException(err); }
        }

        /// <summary>
        /// Writes to the database only, whatever ServerGuid holds. If ComputerSettings has a value
        /// for the same mnemonic, GetConfigValue keeps returning that one instead. It only updates:
        /// the mnemonic must already have a Config row, and nothing is inserted. Value is turned
        /// into text by type: bool becomes lower-case "true" or "false"; int, string and decimal go
        /// through ToString; DBNull becomes empty; any other type throws.
        /// </summary>
        public static void SetConfigValue(string Mnemonic, Object Value, PelviriaEntities ctx = null)
        {
            try
            {
                // A context created here is used only for this write and saved below; a
                // caller-supplied one is saved too, along with its other pending changes.
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();
                // The row is fetched and then changed in place; the conversions below assume a row
                // was found for the mnemonic.
                var dbVal = (from c in ctx.Config
                           where c.Mnemonic == Mnemonic
                           select c).FirstOrDefault();

                //required to convert Boolean parms correctly for settings output
                if (Value is bool)
                    if ((bool)Value) dbVal.Value = "true"; else dbVal.Value = "false";
                else if (Value is int)
                    dbVal.Value = Value.ToString();
                else if (Value is string)
                    dbVal.Value = Value.ToString();
                else if (Value is decimal)
                    dbVal.Value = Value.ToString();
                else if (Value is DBNull)
                    dbVal.Value = string.Empty;
                else
                    throw new Exception("Unsupported type conversion! Please implement!");

                // Hands the changed row to the context before saving. UpdateColumnVisible,
                // UpdateColumnWidth and ListViews.Update do the same before their saves.
                ctx.UpdateObject(dbVal);
                // Commits at once. Example: SetConfigValue("HELP_USE_ONLINE", true) stores "true",
                // which any bool getter here accepts after ToLower; SetConfigValue("SMTP_PORT",
                // 25) stores "25".
                ctx.SaveChanges();
            }
            catch (Exception err)
            {
                // Errors from the lookup, the conversion, or the save all leave through
                // Exceptions.TranslatedException. That includes the unsupported-type exception
                // thrown just above.
                throw Exceptions.TranslatedException(err);
            }
        }

        /// <summary>
        /// Sends a text value either to ComputerSettings or to the database row. With
        /// SaveToRegistry false it delegates to the object overload, so the update-only rule
        /// applies there. Overload rule: a call with only a mnemonic and a string binds to the
        /// object overload, not to this one, because SaveToRegistry has no default. Only calls that
        /// pass true or false explicitly reach here.
        /// </summary>
        public static void SetConfigValue(string Mnemonic, string Value, bool SaveToRegistry, PelviriaEntities ctx =null)
        {
            // True sends the write to ComputerSettings only; the database row, if any, is left
            // unchanged. Both stay readable, but GetConfigValue prefers the ComputerSettings
            // value.
            if (SaveToRegistry)
            {
                // A ComputerSettings write needs the key, so an unset ServerGuid fails here before
                // anything is touched. GetConfigValue, by contrast, quietly skips the store in
                // that case.
                if (string.IsNullOrWhiteSpace(ServerGuid))
                    throw new Exception("ServerGuid must be initialised before accessing config values!");

                try
                {
                    // A fresh instance per write with the same false flag as GetConfigValue, so a
                    // following read sees the value through another new instance.
                    ComputerSettings computerSettings = new ComputerSettings(ServerGuid, false);
                    // The text is stored exactly as given, with no bool or number formatting. The
                    // Finance setters format first, for example "True"/"False" or an int's
                    // ToString.
                    computerSettings.Set(Mnemonic, Value);
                }
                catch (Exception ex)
                {
                    // Wraps the failure with the mnemonic. The database is not written as a
                    // fallback, so a failed write leaves both stores as they were.
                    throw new Exception("Could not set registry config value " + Mnemonic + " - " + ex.Message);
                }
            }
            else
                SetConfigValue(Mnemonic, Value, ctx);
        }

        /// <summary>
        /// Returns every Config row sorted by mnemonic. Values come only from the database, so
        /// overrides held in ComputerSettings, which GetConfigValue would return, are not shown. An
        /// empty table gives an empty list, not null.
        /// </summary>
        public static List<db.Config> List(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();
                // ToList runs the query at once, while the context is known to be usable, and the
                // Mnemonic sort gives a stable alphabetical listing.
                var dbVal = (from c in ctx.Config
                             orderby c.Mnemonic
                             select c).ToList();

                return dbVal;
            }
            catch (Exception err)
            { throw Exceptions.TranslatedException(err); }
        }
        #region Pelviria builds

        //ReadOnly Property for retrieving ONLY.
        public static int BuildClient
        {
            // Read-only: there is no setter, so the value can only change through SetConfigValue
            // or by editing the stored row. A stored "42" reads as 42.
            get
            {
                // Lower-casing does nothing to a numeric string; it keeps the same shape as the
                // other integer getters.
                var val = GetConfigValue("SYS_DB_SERF_RAD_BOOGIE").ToLower();

                try
                {
                    // Convert.ToInt32 parses with the current culture and accepts surrounding
                    // spaces, so a stored " 7 " reads as 7.
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast BuildClient() to integer - config value must be a number");
                }
            }
        }

        #endregion

        #region Report Printing

        /// <summary>
        /// Passthrough of the stored text; a missing row yields an empty string rather than null.
        /// </summary>
        public static string BugReportURL
        {
            get
            {
                return GetConfigValue("BUG_REPORT_URL");
            }
        }

        /// <summary>
        /// Same mnemonic family as the report settings; returned as stored, with no trimming.
        /// </summary>
        public static string CompanyName
        {
            get
            {
                return GetConfigValue("COMPANY_NAME");
            }
        }

        /// <summary>
        /// Stored as text and parsed on each read, so a stored "12" gives 12. There is no range
        /// check: any text that parses as an Int32 is accepted.
        /// </summary>
        public static int CompanyStartYear
        {
            get
            {
                // Lower-casing only matters for non-digit text, which Convert.ToInt32 will not
                // accept anyway.
                var val = GetConfigValue("COMPANY_START_YEAR").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast CompanyStartYear() to integer - config value must be a number");
                }
            }
        }

        /// <summary>
        /// Read-only flag. ToLower makes the match case-insensitive, so "True", "TRUE" and "true"
        /// all give true. Empty text from a missing row throws the cast message.
        /// </summary>
        public static bool DocumentManagementEnabled
        {
            get
            {
                // The comparison below is on exact lower-case text, so leading or trailing spaces
                // in the stored value do not match.
                var val = GetConfigValue("DOCUMENT_MANAGEMENT_ENABLED").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast DocumentManagementEnabled() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// The setter passes a bool, which the object overload of SetConfigValue stores as
        /// lower-case "true"/"false", the exact forms this getter matches.
        /// </summary>
        public static bool DocumentManagementOutlookEnabled
        {
            get
            {
                var val = GetConfigValue("DOCUMENT_MANAGEMENT_ENABLE_OUTLOOK").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast DocumentManagementOutlookEnabled() to Boolean - config value must be 'True' or 'False'");
            }
            set
            {
                // Writes the database row only. A ComputerSettings value under the same mnemonic
                // would still win on later reads.
                SetConfigValue("DOCUMENT_MANAGEMENT_ENABLE_OUTLOOK", value);
            }
        }

        /// <summary>
        /// Makes sure the path ends in a backslash: a stored D:\Docs is returned as D:\Docs\, while
        /// D:\Docs\ comes back unchanged. The setting is fetched once for the test and again for
        /// the return, so each call does two lookups.
        /// </summary>
        public static string DocumentManagementRootPath
        {
            get
            {
                // EndsWith with a string argument compares by the current culture; for a plain
                // backslash this behaves as a simple character check.
                if (!GetConfigValue("DOCUMENT_MANAGEMENT_ROOT_PATH").EndsWith(@"\"))
                    return GetConfigValue("DOCUMENT_MANAGEMENT_ROOT_PATH") + @"\";

                return GetConfigValue("DOCUMENT_MANAGEMENT_ROOT_PATH");
            }
        }

        /// <summary>
        /// Maps a stored value equal to DBNull's text form to string.Empty; any other value is
        /// returned as stored. The setting is looked up once for the test and again for the return.
        /// </summary>
        public static string EmailSenderDatabot
        {
            get
            {
                if (GetConfigValue("EMAIL_SENDER_DATABOT") == DBNull.Value.ToString())
                    return string.Empty;

                return GetConfigValue("EMAIL_SENDER_DATABOT");
            }
        }

        /// <summary>
        /// Same case-insensitive true/false rule as the other flags, written as a switch. Any other
        /// text, including empty, throws.
        /// </summary>
        public static bool HelpUseOnline
        {
            get
            {
                var val = GetConfigValue("HELP_USE_ONLINE").ToLower();

                // The switch compares lower-cased text, so a stored "True" reaches the first case.
                switch (val)
                {
                    case "true":
                        return true;
                    case "false":
                        return false;
                    default:
                        throw new Exception("Could not cast HelpUseOnline() to Boolean - config value must be 'True' or 'False'");

                }
            }
            set
            {
                // The cast to Boolean changes nothing about the value. It reaches the bool branch
                // of the object overload, which stores lower-case text that this getter reads
                // back.
                SetConfigValue("HELP_USE_ONLINE", (Boolean)value);
            }
        }

        /// <summary>
        /// Returned as stored; there is no check here that a font with that name is installed.
        /// </summary>
        public static string LabelPrinterBarcodeFontName
        {
            get
            {
                return GetConfigValue("LABEL_PRINTER_BARCODE_FONT_NAME");
            }
        }

        /// <summary>
        /// Text printed as the company name on labels, kept apart from COMPANY_NAME so the two can
        /// differ.
        /// </summary>
        public static string LabelPrinterCompanyName
        {
            get
            {
                return GetConfigValue("LABEL_PRINTER_COMPANY_NAME");
            }
        }

        /// <summary>
        /// Stored printer name, returned verbatim; matching it against installed printers is left
        /// to callers.
        /// </summary>
        public static string LabelPrinterName
        {
            get
            {
                return GetConfigValue("LABEL_PRINTER_NAME");
            }
        }

        /// <summary>
        /// Read-only flag with the usual case-insensitive true/false rule; any other text throws.
        /// </summary>
        public static bool LabelPrinterShowManufacturer
        {
            get
            {
                var val = GetConfigValue("LABEL_PRINTER_SHOW_MANUFACTURER").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast LabelPrinterShowManufacturer() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// Free text returned as stored; an empty value comes back when no row exists.
        /// </summary>
        public static string LoginFormText
        {
            get
            {
                return GetConfigValue("LOGIN_FORM_TEXT");
            }
        }

        /// <summary>
        /// Read-only flag; "true" or "false" in any case is accepted and everything else throws.
        /// </summary>
        public static bool OrderDisplayAlternatePrintMenu
        {
            get
            {
                var val = GetConfigValue("ORDER_DISPLAY_ALTERNATE_PRINT_MENU").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast OrderDisplayAlternatePrintMenu() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// Reads EPOS_NOTE_EDITOR_SPARE_FIELD_PRINT, a mnemonic in the EPOS family rather than an
        /// ORDER one, so it lives beside the EPOS note-editor settings in the Config table.
        /// </summary>
        public static bool OrderPrintSpareField
        {
            get
            {
                var val = GetConfigValue("EPOS_NOTE_EDITOR_SPARE_FIELD_PRINT").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast OrderPrintSpareField() to Boolean - config value must be 'True' or 'False'");
            }
            set
            {
                // A bool written through the object overload, so the row receives lower-case
                // "true" or "false".
                SetConfigValue("EPOS_NOTE_EDITOR_SPARE_FIELD_PRINT", value);
            }
        }

        /// <summary>
        /// Label text for the first schedule group, returned as stored.
        /// </summary>
        public static string OrderSchedule1GroupBoxName
        {
            get
            {
                return GetConfigValue("ORDER_SCHEDULE_1_GROUP_BOX_NAME");
            }
        }

        /// <summary>
        /// Case-insensitive true/false flag for the first schedule; other text throws.
        /// </summary>
        public static bool OrderSchedule1ShowDuration
        {
            get
            {
                var val = GetConfigValue("ORDER_SCHEDULE_1_SHOW_DURATION").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast OrderSchedule1ShowDuration() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// Same parsing rule as ShowDuration, under its own mnemonic.
        /// </summary>
        public static bool OrderSchedule1ShowTime
        {
            get
            {
                var val = GetConfigValue("ORDER_SCHEDULE_1_SHOW_TIME").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast OrderSchedule1ShowTime() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// Read-only flag; empty or unexpected text throws rather than defaulting to false.
        /// </summary>
        public static bool OrderSchedule2Enabled
        {
            get
            {
                var val = GetConfigValue("ORDER_SCHEDULE_2_ENABLED").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast OrderSchedule2Enabled() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// Label text for the second schedule group, returned as stored.
        /// </summary>
        public static string OrderSchedule2GroupBoxName
        {
            get
            {
                return GetConfigValue("ORDER_SCHEDULE_2_GROUP_BOX_NAME");
            }
        }

        /// <summary>
        /// Case-insensitive true/false flag for the second schedule's date display.
        /// </summary>
        public static bool OrderSchedule2ShowDate
        {
            get
            {
                var val = GetConfigValue("ORDER_SCHEDULE_2_SHOW_DATE").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast OrderSchedule2ShowDate() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// Same parsing as the first schedule's duration flag, keyed separately.
        /// </summary>
        public static bool OrderSchedule2ShowDuration
        {
            get
            {
                var val = GetConfigValue("ORDER_SCHEDULE_2_SHOW_DURATION").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast OrderSchedule2ShowDuration() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// Same parsing as the first schedule's time flag, keyed separately.
        /// </summary>
        public static bool OrderSchedule2ShowTime
        {
            get
            {
                var val = GetConfigValue("ORDER_SCHEDULE_2_SHOW_TIME").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast OrderSchedule2ShowTime() to Boolean - config value must be 'True' or 'False'");
            }
        }


        /// <summary>
        /// Id stored as text. The setter's int goes through the object overload's ToString, so
        /// writing 3 stores "3" and reads back as 3.
        /// </summary>
        public static int PurchasesDefaultPurchaseTypeID
        {
            get
            {
                var val = GetConfigValue("SYS_DB_PT_DEFAULT_ID").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast PurchasesDefaultPurchaseTypeID() to integer - config value must be a number");
                }
            }
            set
            {
                // The int is boxed to the object overload and stored as plain digits; the row must
                // already exist.
                SetConfigValue("SYS_DB_PT_DEFAULT_ID", value);
            }
        }

        /// <summary>
        /// Read and write pair. The setter stores lower-case "true"/"false", which the getter's
        /// exact comparisons accept.
        /// </summary>
        public static bool PurchasesAutoPurchaseEnabled
        {
            get
            {
                var val = GetConfigValue("PURCHASE_ENABLE_AUTO_PURCHASE").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast PurchasesAutoPurchaseEnabled() to Boolean - config value must be 'True' or 'False'");
            }
            set
            {
                SetConfigValue("PURCHASE_ENABLE_AUTO_PURCHASE", value);
            }
        }

        //Report Printing/Temlate Properties

        public static string ReportsHeaderText
        {
            // Returned as stored; the other report header and footer properties follow the same
            // passthrough pattern.
            get
            {
                return GetConfigValue("REPORTS_HEADER_TEXT");
            }
        }

        /// <summary>
        /// One of three numbered footer lines, each kept under its own mnemonic.
        /// </summary>
        public static string ReportsFooterText1
        {
            get
            {
                return GetConfigValue("REPORTS_FOOTER_TEXT_1");
            }
        }

        public static string ReportsFooterText2
        {
            get
            {
                return GetConfigValue("REPORTS_FOOTER_TEXT_2");
            }
        }

        public static string ReportsFooterText3
        {
            get
            {
                return GetConfigValue("REPORTS_FOOTER_TEXT_3");
            }
        }

        /// <summary>
        /// Path text returned verbatim, with no trailing-separator handling, unlike
        /// DocumentManagementRootPath.
        /// </summary>
        public static string ReportsHeaderImagePath
        {
            get
            {
                return GetConfigValue("REPORTS_HEADER_IMAGE_PATH");
            }
        }

        public static string ReportsFooterImagePath
        {
            get
            {
                return GetConfigValue("REPORTS_FOOTER_IMAGE_PATH");
            }
        }


        /// <summary>
        /// The setter passes a string, which binds to the object overload and lands in the
        /// database. The text is stored verbatim, with no check of its colour format.
        /// </summary>
        public static string ReportsInvoiceColourHorizontalLineColour
        {
            get
            {
                return GetConfigValue("REPORTS_HORIZONTAL_LINE_COLOUR");
            }
            set
            {
                SetConfigValue("REPORTS_HORIZONTAL_LINE_COLOUR", value);
            }
        }

        /// <summary>
        /// Read and write pair on REPORTS_LINE_ITEM_BG_COLOUR; both sides treat the value as opaque
        /// text.
        /// </summary>
        public static string ReportsInvoiceColourLineItemBGColour
        {
            get
            {
                return GetConfigValue("REPORTS_LINE_ITEM_BG_COLOUR");
            }
            set
            {
                SetConfigValue("REPORTS_LINE_ITEM_BG_COLOUR", value);
            }
        }

        /// <summary>
        /// Border style kept as free text; the setter writes whatever string is given.
        /// </summary>
        public static string ReportsInvoiceColourLineItemBGBorderStyle
        {
            get
            {
                return GetConfigValue("REPORTS_LINE_ITEM_BORDER_STYLE");
            }
            set
            {
                SetConfigValue("REPORTS_LINE_ITEM_BORDER_STYLE", value);
            }
        }

        /// <summary>
        /// Same string round trip as the other invoice colour settings, on its own mnemonic.
        /// </summary>
        public static string ReportsInvoiceColourLineItemBGBorderColour
        {
            get
            {
                return GetConfigValue("REPORTS_LINE_ITEM_BORDER_COLOUR");
            }
            set
            {
                SetConfigValue("REPORTS_LINE_ITEM_BORDER_COLOUR", value);
            }
        }


        /// <summary>
        /// Folder text returned as stored, with no trailing backslash added.
        /// </summary>
        public static string ReportsPath
        {
            get
            {
                return GetConfigValue("REPORTS_PATH");
            }
        }
        /// <summary>
        /// Shares REPORTS_PRINT_DESPATCH_NUM_COPIES with EPOS.PrintAutoPrintDeliveryNoteCopies, so
        /// writing through that setter changes this value too.
        /// </summary>
        public static int ReportsPrintDespatchNumCopies
        {
            get
            {
                var val = GetConfigValue("REPORTS_PRINT_DESPATCH_NUM_COPIES").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast ReportsPrintDespatchNumCopies() to integer - config value must be a number");
                }
            }
        }

        /// <summary>
        /// Shares REPORTS_PRINT_INVOICE_NUM_COPIES with EPOS.PrintAutoPrintInvoiceCopies; the two
        /// properties always read the same number.
        /// </summary>
        public static int ReportsPrintInvoiceNumCopies
        {
            get
            {
                var val = GetConfigValue("REPORTS_PRINT_INVOICE_NUM_COPIES").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast ReportsPrintInvoiceNumCopies() to integer - config value must be a number");
                }
            }
        }

        /// <summary>
        /// Read and write flag. The setter stores lower-case text, which the getter accepts.
        /// </summary>
        public static bool ReportPrintOurSKU
        {
            get
            {
                var val = GetConfigValue("REPORTS_PRINT_OUR_SKU").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast ReportPrintOurSKU() to Boolean - config value must be 'True' or 'False'");
            }
            set
            {
                SetConfigValue("REPORTS_PRINT_OUR_SKU", value);
            }
        }

        /// <summary>
        /// Version text returned as stored, with no parsing, so any ordering of versions is up to
        /// the caller.
        /// </summary>
        public static string SchemaVersion
        {  get {return GetConfigValue("SYS_DB_SCHEMA_VERSION"); } }

        /// <summary>
        /// Read-only flag under SCROLLING_MARQUEE_SHOW with the usual case-insensitive true/false
        /// rule.
        /// </summary>
        public static bool ScrollingMarqueeShow
        {
            get
            {
                var val = GetConfigValue("SCROLLING_MARQUEE_SHOW").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast SmtpAuthentication() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// Case-insensitive flag; any value other than true or false throws.
        /// </summary>
        public static bool SmtpAuthentication
        {
            get
            {
                var val = GetConfigValue("SMTP_AUTHENTICATION").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast SmtpAuthentication() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// Host text returned as stored.
        /// </summary>
        public static string SmtpServerName
        {
            get
            {
                return GetConfigValue("SMTP_SERVER_NAME");
            }
        }

        /// <summary>
        /// Returned exactly as stored in the Config table.
        /// </summary>
        public static string SmtpUsername
        {
            get
            {
                return GetConfigValue("SMTP_USERNAME");
            }
        }

        /// <summary>
        /// Returned as stored; no transformation of the stored text happens in this class.
        /// </summary>
        public static string SmtpPassword
        {
            get
            {
                return GetConfigValue("SMTP_PASSWORD");
            }
        }

        /// <summary>
        /// Case-insensitive flag; empty text from a missing row throws.
        /// </summary>
        public static bool SmtpSTARTTLS
        {
            get
            {
                var val = GetConfigValue("SMTP_STARTTLS").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast SmtpSTARTTLS() to Boolean - config value must be 'True' or 'False'");
            }
        }

        /// <summary>
        /// Parsed on each read with no range check, so a stored 0 or 70000 is returned as is.
        /// </summary>
        public static int SmtpPort
        {
            get
            {
                var val = GetConfigValue("SMTP_PORT").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast SMTP_PORT to integer - config value must be a number");
                }
            }
        }

        /// <summary>
        /// Returned as stored; the ISO 3166 code format is not checked here.
        /// </summary>
        public static string SysDbDefaultCountryISO3166Code
        {
            get
            {
                return GetConfigValue("SYS_DB_DEFAULT_COUNTRY_CODE");
            }
        }

        /// <summary>
        /// Id read on each call from SYS_DB_PS_CANCELED_ID; parsed as an int with no check that a
        /// matching status exists.
        /// </summary>
        public static int SysDbPurchaseStatusCanceled
        {
            get
            {
                var val = GetConfigValue("SYS_DB_PS_CANCELED_ID").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast SYS_DB_PS_CANCELED_ID to integer - config value must be a number");
                }
            }
        }

        /// <summary>
        /// Same integer parsing as the other purchase status ids, on its own mnemonic.
        /// </summary>
        public static int SysDbPurchaseStatusInProgress
        {
            get
            {
                var val = GetConfigValue("SYS_DB_PS_IN_PROGRESS_ID").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast SYS_DB_PS_IN_PROGRESS_ID to integer - config value must be a number");
                }
            }
        }

        /// <summary>
        /// Status id parsed per read; there is no setter, so it changes only through the Config
        /// row.
        /// </summary>
        public static int SysDbPurchaseStatusOnOrder
        {
            get
            {
                var val = GetConfigValue("SYS_DB_PS_ON_ORDER_ID").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast SYS_DB_PS_ON_ORDER_ID to integer - config value must be a number");
                }
            }
        }

        /// <summary>
        /// Status id parsed per read; read-only like the other SYS_DB_PS ids.
        /// </summary>
        public static int SysDbPurchaseStatusReceived
        {
            get
            {
                var val = GetConfigValue("SYS_DB_PS_RECEIVED_ID").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast SYS_DB_PS_RECEIVED_ID to integer - config value must be a number");
                }
            }
        }

        /// <summary>
        /// Same mnemonic as Server.CompanyName and Server.UpdateCompanyName, which differ only in
        /// accepting a caller's ctx.
        /// </summary>
        public static string SysSrvCompanyName
        {
            get
            {
                return GetConfigValue("SYS_SRV_COMPANY_NAME");
            }
            set
            {
                SetConfigValue("SYS_SRV_COMPANY_NAME", value);
            }
        }

        /// <summary>
        /// Read and written as text. FullCompanyName joins it to the name when it is not empty.
        /// </summary>
        public static string SysSrvCompanyDescription
        {
            get
            {
                return GetConfigValue("SYS_SRV_COMPANY_DESCRIPTION");
            }
            set
            {
                SetConfigValue("SYS_SRV_COMPANY_DESCRIPTION", value);
            }
        }

        /// <summary>
        /// Joins name and description. Name "North" with description "Hardware" gives "North -
        /// Hardware " with a trailing space from the char literal; a null or empty description
        /// gives just "North". Each part is a separate lookup.
        /// </summary>
        public static string FullCompanyName()
        {
            string CompanyName = SysSrvCompanyName;
            string CompanyDescription = SysSrvCompanyDescription;

            // IsNullOrEmpty, not IsNullOrWhiteSpace, so a description made only of spaces still
            // produces the joined form.
            if (!string.IsNullOrEmpty(CompanyDescription))
                return CompanyName + " - " + CompanyDescription + ' ';
            else
                return CompanyName;
        }

        /// <summary>
        /// Flag under SYS_SRV_CALDARIA_INSTALLED. The setter writes lower-case "true"/"false" to
        /// the database row.
        /// </summary>
        public static bool SysSrvCALDARIAInstalled
        {
            get
            {
                var val = GetConfigValue("SYS_SRV_CALDARIA_INSTALLED").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast SysSrvCALDARIAInstalled() to Boolean - config value must be 'True' or 'False'");
            }
            set
            {
                SetConfigValue("SYS_SRV_CALDARIA_INSTALLED", value);
            }
        }

        /// <summary>
        /// Read and write flag with the same round trip as the other SysSrv flags.
        /// </summary>
        public static bool SysSrvECommerceEnabled
        {
            get
            {
                var val = GetConfigValue("SYS_SRV_ECOMMERCE_ENABLED").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast SysSrvECommerceEnabled() to Boolean - config value must be 'True' or 'False'");
            }
            set
            {
                SetConfigValue("SYS_SRV_ECOMMERCE_ENABLED", value);
            }
        }

        /// <summary>
        /// Text round trip on SYS_SRV_SERVER_NAME through the database, with no parsing in either
        /// direction.
        /// </summary>
        public static string SysSrvServerName
        {
            get { return GetConfigValue("SYS_SRV_SERVER_NAME"); }
            set { SetConfigValue("SYS_SRV_SERVER_NAME", value); }
        }

        /// <summary>
        /// Stored and returned as plain text in the Config table.
        /// </summary>
        public static string SysSrvWSPK
        {
            get
            {
                return GetConfigValue("SYS_SRV_WS_PK");
            }
            set
            {
                SetConfigValue("SYS_SRV_WS_PK", value);
            }
        }

        /// <summary>
        /// Round trip: setting 30 stores "30" through the object overload and reads back as 30.
        /// </summary>
        public static int SysSrvWSTimeout
        {
            get
            {
                var val = GetConfigValue("SYS_SRV_WS_TIMEOUT").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast SysSrvWSTimeout() to integer - config value must be a number");
                }
            }
            set
            {
                // The parentheses around value change nothing; the int is boxed and stored via
                // ToString.
                SetConfigValue("SYS_SRV_WS_TIMEOUT", (value));
            }
        }

        /// <summary>
        /// Read and write flag; the setter's bool is stored lower-case, which matches the getter's
        /// comparisons.
        /// </summary>
        public static bool SysSrvTaskSchedulerEnabled
        {
            get
            {
                var val = GetConfigValue("SYS_SRV_TASK_SCHEDULER_ENABLED").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast SysSrvTaskSchedlerEnabled() to Boolean - config value must be 'True' or 'False'");
            }
            set
            {
                SetConfigValue("SYS_SRV_TASK_SCHEDULER_ENABLED", value);
            }
        }

        /// <summary>
        /// Integer stored via ToString and parsed back with Convert.ToInt32; no range check.
        /// </summary>
        public static int SysSrvTaskSchedulerInterval
        {
            get
            {
                var val = GetConfigValue("SYS_SRV_TASK_SCHEDULER_INTERVAL").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast SysSrvTaskSchedlerInterval() to integer - config value must be a number");
                }
            }
            set
            {
                SetConfigValue("SYS_SRV_TASK_SCHEDULER_INTERVAL", (value));
            }
        }

        /// <summary>
        /// Same round trip as the interval, on its own mnemonic.
        /// </summary>
        public static int SysSrvTaskSchedulerTolerance
        {
            get
            {
                var val = GetConfigValue("SYS_SRV_TASK_SCHEDULER_TOLERANCE").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast SysSrvTaskSchedulerTolerance() to integer - config value must be a number");
                }
            }
            set
            {
                SetConfigValue("SYS_SRV_TASK_SCHEDULER_TOLERANCE", (value));
            }
        }
        /// <summary>
        /// Read-only status id parsed from SYS_DB_OS_IN_PROGRESS_ID.
        /// </summary>
        public static int SysDbOrderStatusInProgress
        {
            get
            {
                var val = GetConfigValue("SYS_DB_OS_IN_PROGRESS_ID").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast SYS_DB_OS_IN_PROGRESS_ID to integer - config value must be a number");
                }
            }
        }

        //Used to enable or disable the automatic copying of active customers 
        //to the web server.  This should be enabled for all installed EPOS
        //installs.  This is also flagged as no - int getting copied to the WS.
        public static string SysSrvWsInCustomers
        {
            // Typed as string, so no bool parsing or checking happens in either direction; callers
            // interpret the text.
            get
            {
                return GetConfigValue("SYS_SRV_WS_IN_CUSTOMERS");
            }
            set
            {
                SetConfigValue("SYS_SRV_WS_IN_CUSTOMERS", value);
            }
        }

        //Used to enable or disable the automatic copying of open and future
        //orders to the web server.  Note that completed orders are not 
        //copied as they are not expected to be changed, further the customer
        //address does not change on these orders.  This should be enabled on
        //any EPOS machine where Orders will be input/edited.  This is also flagged 
        //as no - int getting copied to the WS.
        public static string SysSrvWsInOrders
        {
            // String property like SysSrvWsInCustomers; the stored text is returned without
            // conversion.
            get
            {
                return GetConfigValue("SYS_SRV_WS_IN_ORDERS");
            }
            set
            {
                SetConfigValue("SYS_SRV_WS_IN_ORDERS", value);
            }
        }

        //Used to enable or disable the automatic copying of payments to
        //the web server.  This should be enabled for any EPOS machine taking
        //payments.  This is also flagged as no - int getting copied to the WS.
        public static string SysSrvWsInPayments
        {
            // String passthrough; the setter writes the given text through the object overload.
            get
            {
                return GetConfigValue("SYS_SRV_WS_IN_PAYMENTS");
            }
            set
            {
                SetConfigValue("SYS_SRV_WS_IN_PAYMENTS", value);
            }
        }

        //Used to enable or disable the automatic copying of product information
        //to the web server.  This is also flagged as no - int getting copied to the WS.
        public static string SysSrvWsInProducts
        {
            // String passthrough with the same get and set shape as the other SYS_SRV_WS_IN
            // settings.
            get
            {
                return GetConfigValue("SYS_SRV_WS_IN_PRODUCTS");
            }
            set
            {
                SetConfigValue("SYS_SRV_WS_IN_PRODUCTS", value);
            }
        }

        /// <summary>
        /// Outbound counterpart of the inbound product setting, also kept as raw text.
        /// </summary>
        public static string SysSrvWsOutProducts
        {
            get
            {
                return GetConfigValue("SYS_SRV_WS_OUT_PRODUCTS");
            }
            set
            {
                SetConfigValue("SYS_SRV_WS_OUT_PRODUCTS", value);
            }
        }

        /// <summary>
        /// Read and write flag; case-insensitive on read, lower-case on write.
        /// </summary>
        public static bool UpdatesEnabled
        {
            get
            {
                var val = GetConfigValue("UPDATES_ENABLED").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast UpdatesEnabled() to Boolean - config value must be 'True' or 'False'");
            }
            set
            {
                SetConfigValue("UPDATES_ENABLED", value);
            }
        }

        /// <summary>
        /// Kept as text, not DateTime; the setter stores whatever string it is given, and no
        /// parsing happens on read.
        /// </summary>
        public static string UpdatesLastCheckDate
        {
            get
            {
                return GetConfigValue("UPDATES_LAST_CHECK_DATE");
            }
            set
            {
                SetConfigValue("UPDATES_LAST_CHECK_DATE", value);
            }

        }

        /// <summary>
        /// Read and write flag; other text, including empty, throws.
        /// </summary>
        public static bool DiscountLoyaltyPointsEnabled
        {
            get
            {
                var val = GetConfigValue("DISCOUNT_LOYALTY_POINTS_ENABLED").ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast DiscountLoyaltyPointsEnabled() to Boolean - config value must be 'True' or 'False'");
            }
            set
            {
                SetConfigValue("DISCOUNT_LOYALTY_POINTS_ENABLED", value);
            }
        }

        /// <summary>
        /// Integer round trip through ToString and Convert.ToInt32.
        /// </summary>
        public static int DiscountLoyaltyPointsProductDefault
        {
            get
            {
                var val = GetConfigValue("DISCOUNT_LOYALTY_POINTS_PRODUCT_DEFAULT").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast DiscountLoyaltyPointsProductDefault() to integer - config value must be a number");
                }
            }
            set
            {
                SetConfigValue("DISCOUNT_LOYALTY_POINTS_PRODUCT_DEFAULT", value);
            }
        }

        /// <summary>
        /// Parsed with Convert.ToDecimal in the current culture, and the setter stores
        /// decimal.ToString in the current culture. So "0.01" round-trips on a culture with a point
        /// separator, but text written under one culture may not parse under another.
        /// </summary>
        public static decimal DiscountLoyaltyPointsPerPoundValue
        {
            get
            {
                var val = GetConfigValue("DISCOUNT_LOYALTY_POINTS_PER_POUND_VALUE").ToLower();

                try
                {
                    // Decimal parsing keeps fractions that the int getters would reject; "1.5"
                    // gives 1.5m under a point-separator culture.
                    return Convert.ToDecimal(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast DiscountLoyaltyPointsPerPointValue() to decimal - config value must be a number");
                }
            }
            set
            {
                SetConfigValue("DISCOUNT_LOYALTY_POINTS_PER_POUND_VALUE", value);
            }
        }

        /// <summary>
        /// Integer parsed per read; setting 90 stores "90".
        /// </summary>
        public static int DiscountLoyaltyPointsExpiryDays
        {
            get
            {
                var val = GetConfigValue("DISCOUNT_LOYALTY_POINTS_EXPIRY_DAYS").ToLower();
                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast DiscountLoyaltyPointsExpiryDays() to integer - config value must be a number");
                }
            }
            set
            {
                SetConfigValue("DISCOUNT_LOYALTY_POINTS_EXPIRY_DAYS", value);
            }
        }

        /// <summary>
        /// Id round trip through the object overload.
        /// </summary>
        public static int BulkInvoicingDefaultPaperworkId
        {
            get
            {
                var val = GetConfigValue("BULK_INVOICING_DEFAULT_PAPERWORK_ID").ToLower();

                try
                {
                    return Convert.ToInt32(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast BulkInvoicingDefaultPaperworkId() to integer - config value must be a number");
                }
            }
            set
            {
                SetConfigValue("BULK_INVOICING_DEFAULT_PAPERWORK_ID", value);
            }
        }

        /// <summary>
        /// The mnemonic comes from Configuration.DiscountLoyaltyPointsEarnValue rather than a
        /// literal. Getter and setter use the same constant, so they always address one key.
        /// </summary>
        public static decimal DiscountLoyaltyPointsEarnValue
        {
            get
            {
                // Decimal parsing under the current culture, same as
                // DiscountLoyaltyPointsPerPoundValue.
                var val = GetConfigValue(Configuration.DiscountLoyaltyPointsEarnValue).ToLower();

                try
                {
                    return Convert.ToDecimal(val);
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast DiscountLoyaltyPointsEarnValue() to decimal - config value must be a number");
                }
            }
            set
            {
                // The decimal goes to the object overload's decimal branch and is stored via
                // ToString.
                SetConfigValue(Configuration.DiscountLoyaltyPointsEarnValue, value);
            }
        }

        #endregion

        #region Customers
        /// <summary>
        /// Customer settings and the customer-number counter. Members reach GetConfigValue through
        /// the fully qualified IXTETOR.Config or plain Config; both name the same outer class.
        /// </summary>
        public static class Customers
        {
            /// <summary>
            /// Returned as stored; empty when no row exists.
            /// </summary>
            public static string PostcodePin
            {
                get
                {
                    return IXTETOR.Config.GetConfigValue("CUSTOMER_POSTCODE_LOOKUPS_PIN");
                }
            }

            /// <summary>
            /// Read-only flag; case-insensitive true/false, anything else throws.
            /// </summary>
            public static bool PostcodeLookupEnabled
            {
                get
                {
                    var val = IXTETOR.Config.GetConfigValue("CUSTOMER_POSTCODE_LOOKUPS_ENABLED").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PostcodeLookupEnabled() to Boolean - config value must be 'True' or 'False'");
                }

            }

            /// <summary>
            /// Username text returned as stored.
            /// </summary>
            public static string PostcodeUsername
            {
                get
                {
                    return IXTETOR.Config.GetConfigValue("CUSTOMER_POSTCODE_LOOKUPS_USERNAME");
                }

            }

            /// <summary>
            /// Returned as stored in the Config table.
            /// </summary>
            public static string PostcodePassword
            {
                get
                {
                    return IXTETOR.Config.GetConfigValue("CUSTOMER_POSTCODE_LOOKUPS_PASSWORD");
                }

            }


            /// <summary>
            /// Image path text returned verbatim.
            /// </summary>
            public static string EnvelopeFrontImagePath
            {
                get
                {
                    return IXTETOR.Config.GetConfigValue("CUSTOMER_ENVELOPE_FRONT_IMAGE_PATH");
                }

            }

            /// <summary>
            /// Image path text returned verbatim, like the front image.
            /// </summary>
            public static string EnvelopeRearImagePath
            {
                get
                {
                    return IXTETOR.Config.GetConfigValue("CUSTOMER_ENVELOPE_REAR_IMAGE_PATH");
                }

            }

            /// <summary>
            /// Read-only flag; an empty value throws rather than meaning false.
            /// </summary>
            public static bool EnvelopePrintRear
            {
                get
                {
                    var val = IXTETOR.Config.GetConfigValue("CUSTOMER_ENVELOPE_PRINT_REAR").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast EnvelopePrintRear() to Boolean - config value must be 'True' or 'False'");
                }

            }


            /// <summary>
            /// Reads CUSTOMER_ENVELOPE_PRINT_MAIL_LIST_ONLY; the property name and the mnemonic
            /// differ, so search by mnemonic when tracing the stored row.
            /// </summary>
            public static bool EnvelopePrintOnlySubscribed
            {
                get
                {
                    var val = IXTETOR.Config.GetConfigValue("CUSTOMER_ENVELOPE_PRINT_MAIL_LIST_ONLY").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast EnvelopePrintOnlySubscribed() to Boolean - config value must be 'True' or 'False'");
                }

            }

            /// <summary>
            /// Id parsed per read from SYS_DB_CR_DEFAULT_RELATIONSHIP.
            /// </summary>
            public static int DefaultRelationship
            {
                get
                {
                    var val = IXTETOR.Config.GetConfigValue("SYS_DB_CR_DEFAULT_RELATIONSHIP").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast DefaultRelationship() to integer - config value must be a number");
                    }
                }

            }

            public static int DefaultType
            {
                get
                {
                    // Unlike the other integer getters, empty text returns before parsing, so a
                    // missing row never reaches Convert.ToInt32 here.
                    var val = IXTETOR.Config.GetConfigValue("SYS_DB_CT_DEFAULT_TYPE").ToLower();

                    try
                    {
                        if (string.IsNullOrEmpty(val))
                            return 1; //Default is not set so revert to default value
                    
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast DefaultType() to integer - config value must be a number");
                    }
                }

            }
            /// <summary>
            /// Takes ctx, unlike the properties, so a caller can read the counter and write it back
            /// with SetNextCustomerNumber on one context. A stored "1001" returns 1001.
            /// </summary>
            public static int GetNextCustomerNumber(PelviriaEntities ctx = null)
            {
                return Convert.ToInt32(Config.GetConfigValue("CUSTOMER_NEXT_CUSTOMER_NUMBER", ctx));
            }

            public static void SetNextCustomerNumber(int NextCustomerNo, PelviriaEntities ctx = null)
            {
                // The int goes to the object overload and is stored as its ToString text; the
                // CUSTOMER_NEXT_CUSTOMER_NUMBER row must already exist.
                Config.SetConfigValue("CUSTOMER_NEXT_CUSTOMER_NUMBER", NextCustomerNo,ctx);
            }

            /// <summary>
            /// Text returned as stored; no joining with the suffix happens here.
            /// </summary>
            public static string URLPrefix
            {
                get
                {
                    return Config.GetConfigValue("CUSTOMER_URL_PREFIX");
                }
            }

            /// <summary>
            /// Text returned as stored, the counterpart of URLPrefix.
            /// </summary>
            public static string URLSuffix
            {
                get
                {
                    return Config.GetConfigValue("CUSTOMER_URL_SUFFIX");
                }
            }

            /// <summary>
            /// Id parsed per read; read-only.
            /// </summary>
            public static int ActiveRelationship
            {
                get
                {
                    var val = Config.GetConfigValue("SYS_DB_CR_ACTIVE_RELATIONSHIP").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast ActiveRelationship() to integer - config value must be a number");
                    }
                }

            }
        }
        #endregion

        #region EPOS
        //////////////////////////////
        //      EPOS Config         //
        //////////////////////////////

        public static class EPOS
        {
            #region class methods

            /// <summary>
            /// True only when a Computers row with that exact name is both Active and flagged
            /// IsTill. An inactive till or an unknown name gives false.
            /// </summary>
            static public bool IsTill(string ComputerName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Count() > 0 works as an existence test; duplicate matching rows still give
                    // true.
                    return ctx.Computers.Where(c => c.ComputerName == ComputerName && c.Active == true && c.IsTill == true).Count() > 0;
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Finds the lowest unused till account name by testing PaymentAccounts descriptions
            /// from "Till 1" to "Till 999". With "Till 1" and "Till 3" present the result is "Till
            /// 2". When all 999 names are taken, the loop ends and string.Empty is returned.
            /// </summary>
            static public string NextTillAccountName(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    // Work out the next till's name
                    for (int i = 1; i < 1000; i++)
                    {
                        // The name uses a single space between word and number, so an account
                        // described as "Till1" does not count as taken.
                        var TillName = "Till " + i.ToString();
                        // One query per candidate: with n consecutive names already used, the
                        // method runs n+1 queries.
                        if (ctx.PaymentAccounts.Where(p => p.Description == TillName).Count() <= 0)
                        {
                            if (i >= 1000)
                                throw new Exception("Could not generate till name!");
                            else
                                return "Till " + i.ToString();
                        }
                    }

                    // Reached only after every name up to "Till 999" has been found in use.
                    return string.Empty;
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }


            }

            /// <summary>
            /// Returns the Description of the first Computers row with that name. Active and IsTill
            /// are not checked here, unlike in IsTill.
            /// </summary>
            static public string TillName(string ComputerName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    return ctx.Computers.Where(c => c.ComputerName == ComputerName).Select(c => new { c.Description }).FirstOrDefault().Description;
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }   //This will throw an exception is the till does not exist - as we need!!!
            }

            #endregion class methods

            #region properties

            /// <summary>
            /// Read and write flag; the setter stores lower-case text through the object overload.
            /// </summary>
            public static bool ReceiptPrinterShowProductSku
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_RECEIPT_PRINTER_SHOW_PRODUCT_SKU").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ReceiptPrinterShowProductSku() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_RECEIPT_PRINTER_SHOW_PRODUCT_SKU", value);
                }
            }
           
            /// <summary>
            /// Read-only flag; other text throws.
            /// </summary>
            public static bool AskUserWhatToPrint
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_ASK_USER_WHAT_TO_PRINT").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast AskUserWhatToPrint() to Boolean - config value must be 'True' or 'False'");
                }
            }

            /// <summary>
            /// Account id for cash takings, parsed per read; nothing here checks that the account
            /// exists.
            /// </summary>
            public static int DefaultDestinationAccountCash
            {
                get
                {
                    var val = Config.GetConfigValue("SYS_DB_POS_DEFAULT_TILL_CASH_DEST_ACCT").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast DefaultDestinationAccountCash() to integer - config value must be a number");
                    }
                }
            }

            /// <summary>
            /// Card counterpart of DefaultDestinationAccountCash, with the same parsing.
            /// </summary>
            public static int DefaultDestinationAccountCard
            {
                get
                {
                    var val = Config.GetConfigValue("SYS_DB_POS_DEFAULT_TILL_CARD_DEST_ACCT").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast DefaultDestinationAccountCard() to integer - config value must be a number");
                    }
                }
            }
            /// <summary>
            /// Cheque counterpart, read from SYS_DB_POS_DEFAULT_TILL_CHQ_DEST_ACCT.
            /// </summary>
            public static int DefaultDestinationAccountCheque
            {
                get
                {
                    var val = Config.GetConfigValue("SYS_DB_POS_DEFAULT_TILL_CHQ_DEST_ACCT").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast DefaultDestinationAccountCheque() to integer - config value must be a number");
                    }
                }
            }

            /// <summary>
            /// Destination account for payments of the "other" kind, parsed as an int.
            /// </summary>
            public static int DefaultDestinationAccountOther
            {
                get
                {
                    var val = Config.GetConfigValue("SYS_DB_POS_DEFAULT_TILL_OTHER_DEST_ACCT").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast DefaultDestinationAccountOther() to integer - config value must be a number");
                    }
                }
            }

            /// <summary>
            /// Float source account id; read-only like the destination ids.
            /// </summary>
            public static int DefaultSourceAccountFloat
            {
                get
                {
                    var val = Config.GetConfigValue("SYS_DB_POS_DEFAULT_TILL_FLOAT_ACCT").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast DefaultSourceAccountFloat() to integer - config value must be a number");
                    }
                }
            }


            /// <summary>
            /// Read-only flag controlling the spare field on the note editor; other text throws.
            /// </summary>
            public static bool NoteEditorShowSpareField
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_NOTE_EDITOR_SHOW_SPARE_FIELD").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast NoteEditorShowSpareField() to Boolean - config value must be 'True' or 'False'");
                }
            }

            /// <summary>
            /// Label text for that spare field, returned as stored.
            /// </summary>
            public static string NoteEditorSpareFieldName
            {
                get
                {
                    return Config.GetConfigValue("EPOS_NOTE_EDITOR_SPARE_FIELD_NAME");
                }
            }

            /// <summary>
            /// Label text returned as stored.
            /// </summary>
            public static string PaymentFormOtherLabelText
            {
                get
                {
                    return Config.GetConfigValue("EPOS_PAYMENT_FORM_OTHER_LABEL_TEXT");
                }
            }

            /// <summary>
            /// Read-only flag; case-insensitive true/false.
            /// </summary>
            public static bool PaymentFormShowOther
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PAYMENT_FORM_SHOW_OTHER").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PaymentFormShowOther() to Boolean - config value must be 'True' or 'False'");
                }
            }

            /// <summary>
            /// Text round trip; the setter's string binds to the object overload and goes to the
            /// database.
            /// </summary>
            public static string PoleAmountDueText
            {
                get
                {
                    return Config.GetConfigValue("EPOS_POLE_AMOUNT_DUE_TEXT");
                }
                set
                {
                    Config.SetConfigValue("EPOS_POLE_AMOUNT_DUE_TEXT", value);
                }
            }

            /// <summary>
            /// Same text round trip as PoleAmountDueText.
            /// </summary>
            public static string PoleChangeText
            {
                get
                {
                    return Config.GetConfigValue("EPOS_POLE_CHANGE_TEXT");
                }
                set
                {
                    Config.SetConfigValue("EPOS_POLE_CHANGE_TEXT", value);
                }
            }

            /// <summary>
            /// Integer round trip; setting 20 stores "20".
            /// </summary>
            public static int PoleCharactersPerLine
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_POLE_CHARACTERS_PER_LINE").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PoleCharactersPerLine() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("EPOS_POLE_CHARACTERS_PER_LINE", value);
                }
            }

            /// <summary>
            /// Parsed as an int with no range check; read-only.
            /// </summary>
            public static int PoleComPort
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_POLE_COM_PORT").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PoleComPort() to integer - config value must be a number");
                    }
                }
            }

            // Char used to represent currency in the sales pole message
            public static string PoleCurrencyChar
            {
                // Typed as string, so it may hold more than one character; nothing here limits its
                // length.
                get
                {
                    return Config.GetConfigValue("EPOS_POLE_CURRENCY_CHAR");
                }
            }

            /// <summary>
            /// Raw text with no escaping or translation in either direction.
            /// </summary>
            public static string PoleInitCommand
            {
                get
                {
                    return Config.GetConfigValue("EPOS_POLE_INIT_COMMAND");
                }
                set
                {
                    Config.SetConfigValue("EPOS_POLE_INIT_COMMAND", value);
                }
            }

            /// <summary>
            /// Integer round trip through ToString and Convert.ToInt32.
            /// </summary>
            public static int PoleLineCount
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_POLE_LINE_COUNT").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PoleLineCount() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("EPOS_POLE_LINE_COUNT", value);
                }
            }

            // Is a pole present?
            public static bool PolePresent
            {
                // Read-only flag; empty text throws rather than meaning no pole.
                get
                {
                    var val = Config.GetConfigValue("EPOS_POLE_PRESENT").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PolePresent() to Boolean - config value must be 'True' or 'False'");
                }
            }

            /// <summary>
            /// Text round trip through the database row.
            /// </summary>
            public static string PoleTotalText
            {
                get
                {
                    return Config.GetConfigValue("EPOS_POLE_TOTAL_TEXT");
                }
                set
                {
                    Config.SetConfigValue("EPOS_POLE_TOTAL_TEXT", value);
                }
            }

            /// <summary>
            /// Read-only text returned as stored.
            /// </summary>
            public static string PoleWelcomeMessage
            {
                get
                {
                    return Config.GetConfigValue("EPOS_POLE_WELCOME_MESSAGE");
                }

            }

            //Printing Properties

            public static Boolean PrintAutoPrintDeliveryLabel
            {
                // Read and write flag; the setter stores lower-case text, which the getter
                // accepts.
                get
                {                    
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_DELIVERY_LABEL").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintDeliveryLabel() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_DELIVERY_LABEL", value);
                }
            }

            /// <summary>
            /// Integer round trip for the label copy count.
            /// </summary>
            public static int PrintAutoPrintDeliveryLabelCopies
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_DELIVERY_LABEL_COPIES").ToLower();
                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PrintAutoPrintDeliveryLabelCopies() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_DELIVERY_LABEL_COPIES", value);
                }
            }

            /// <summary>
            /// Printer name as text, read and written verbatim.
            /// </summary>
            public static string PrintAutoPrintDeliveryLabelPrinter
            {
                get
                {
                    return Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_DELIVERY_LABEL_PRINTER");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_DELIVERY_LABEL_PRINTER", value);
                }
            }

            /// <summary>
            /// Read and write flag under EPOS_PRINT_AUTO_PRINT_DELIVERY_NOTE.
            /// </summary>
            public static Boolean PrintAutoPrintDeliveryNote
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_DELIVERY_NOTE").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintDeliveryNote() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_DELIVERY_NOTE", value);
                }
            }

            public static int PrintAutoPrintDeliveryNoteCopies
            {
                get
                {
                    // Reads REPORTS_PRINT_DESPATCH_NUM_COPIES, the same key as
                    // Config.ReportsPrintDespatchNumCopies, so both properties always report the
                    // same count.
                    var val = Config.GetConfigValue("REPORTS_PRINT_DESPATCH_NUM_COPIES").ToLower();
                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PrintAutoPrintDeliveryNoteCopies() to integer - config value must be a number");
                    }
                }
                set
                {
                    // Writes the shared key, so Config.ReportsPrintDespatchNumCopies reads the new
                    // count too.
                    Config.SetConfigValue("REPORTS_PRINT_DESPATCH_NUM_COPIES", value);
                }
            }

            /// <summary>
            /// Printer name text, read and written verbatim.
            /// </summary>
            public static string PrintAutoPrintDeliveryNotePrinter
            {
                get
                {
                    return Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_DELIVERY_NOTE_PRINTER");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_DELIVERY_NOTE_PRINTER", value);
                }
            }

            /// <summary>
            /// Read and write flag for estimates.
            /// </summary>
            public static Boolean PrintAutoPrintEstimate
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_ESTIMATE").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintEstimate() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_ESTIMATE", value);
                }
            }

            /// <summary>
            /// Copy count round trip on its own EPOS mnemonic, unlike the invoice and delivery note
            /// counts.
            /// </summary>
            public static int PrintAutoPrintEstimateCopies
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_ESTIMATE_COPIES").ToLower();
                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PrintAutoPrintEstimateCopies() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_ESTIMATE_COPIES", value);
                }
            }

            /// <summary>
            /// Printer name text round trip.
            /// </summary>
            public static string PrintAutoPrintEstimatePrinter
            {
                get
                {
                    return Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_ESTIMATE_PRINTER");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_ESTIMATE_PRINTER", value);
                }
            }

            /// <summary>
            /// Read and write flag for estimates, kept separate from the invoice and quote
            /// sanitised flags.
            /// </summary>
            public static Boolean PrintAutoPrintEstimateSanitised
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_ESTIMATE_SANITISED").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintEstimateSanitised() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_ESTIMATE_SANITISED", value);
                }
            }

            /// <summary>
            /// Read and write flag for invoices.
            /// </summary>
            public static Boolean PrintAutoPrintInvoice
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_INVOICE").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintInvoice() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_INVOICE", value);
                }
            }

            public static int PrintAutoPrintInvoiceCopies
            {
                get
                {
                    // Reads REPORTS_PRINT_INVOICE_NUM_COPIES, shared with
                    // Config.ReportsPrintInvoiceNumCopies.
                    var val = Config.GetConfigValue("REPORTS_PRINT_INVOICE_NUM_COPIES").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PrintAutoPrintInvoiceCopies() to integer - config value must be a number");
                    }
                }
                set
                {
                    // Writing here also changes Config.ReportsPrintInvoiceNumCopies, since both
                    // use one key.
                    Config.SetConfigValue("REPORTS_PRINT_INVOICE_NUM_COPIES", value);
                }
            }

            /// <summary>
            /// Printer name text round trip.
            /// </summary>
            public static string PrintAutoPrintInvoicePrinter
            {
                get
                {
                    return Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_INVOICE_PRINTER");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_INVOICE_PRINTER", value);
                }
            }

            /// <summary>
            /// Read and write flag with the usual lower-case storage.
            /// </summary>
            public static Boolean PrintAutoPrintInvoiceSanitised
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_INVOICE_SANITISED").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintInvoiceSanitised() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_INVOICE_SANITISED", value);
                }
            }

            /// <summary>
            /// Read and write flag for job cards.
            /// </summary>
            public static Boolean PrintAutoPrintJobCard
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_JOB_CARD").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintJobCard() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_JOB_CARD", value);
                }
            }

            /// <summary>
            /// Copy count on its own mnemonic; setting 2 stores "2".
            /// </summary>
            public static int PrintAutoPrintJobCardCopies
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_JOB_CARD_COPIES").ToLower();
                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PrintAutoPrintJobCardCopies() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_JOB_CARD_COPIES", value);
                }
            }

            /// <summary>
            /// Printer name text round trip.
            /// </summary>
            public static string PrintAutoPrintJobCardPrinter
            {
                get
                {
                    return Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_JOB_CARD_PRINTER");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_JOB_CARD_PRINTER", value);
                }
            }

            /// <summary>
            /// Read and write flag for quotes.
            /// </summary>
            public static Boolean PrintAutoPrintQuote
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_QUOTE").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintQuote() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_QUOTE", value);
                }
            }

            /// <summary>
            /// Integer round trip for quote copies.
            /// </summary>
            public static int PrintAutoPrintQuoteCopies
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_QUOTE_COPIES").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PrintAutoPrintQuoteCopies() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_QUOTE_COPIES", value);
                }
            }

            /// <summary>
            /// Printer name text round trip.
            /// </summary>
            public static string PrintAutoPrintQuotePrinter
            {
                get
                {
                    return Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_QUOTE_PRINTER");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_QUOTE_PRINTER", value);
                }
            }

            /// <summary>
            /// Read and write flag for quotes.
            /// </summary>
            public static Boolean PrintAutoPrintQuoteSanitised
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_QUOTE_SANITISED").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintQuoteSanitised() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_QUOTE_SANITISED", value);
                }
            }

            /// <summary>
            /// Read and write flag for till receipts; there is no copies or printer setting paired
            /// with it in this class.
            /// </summary>
            public static Boolean PrintAutoPrintTillReceipt
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_TILL_RECEIPT").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintTillReceipt() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_TILL_RECEIPT", value);
                }
            }

            /// <summary>
            /// Read and write flag for Z reports.
            /// </summary>
            public static Boolean PrintAutoPrintZReport
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_AUTO_PRINT_Z_REPORT").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintAutoPrintZReport() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_AUTO_PRINT_Z_REPORT", value);
                }
            }

            /// <summary>
            /// Read and write flag; the setter stores lower-case text.
            /// </summary>
            public static bool PrintEnableAdvanced
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_PRINT_ENABLE_ADVANCED").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast PrintEnableAdvanced() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_PRINT_ENABLE_ADVANCED", value);
                }
            }

            //Receipt Settings

            public static string ReceiptColWidth
            {
                // A string, not an int, so no parsing or checking happens here.
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_PRINTER_COL_WIDTH");
                }
            }

            /// <summary>
            /// Text returned as stored and kept apart from the pole display's currency character.
            /// </summary>
            public static string ReceiptCurrencyChar
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_PRINTER_CURRENCY_CHAR");
                }
            }

            /// <summary>
            /// First of six numbered footer lines, each under its own mnemonic.
            /// </summary>
            public static string ReceiptFooter1
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_FOOTER_1");
                }
            }

            /// <summary>
            /// Footer line two, returned as stored.
            /// </summary>
            public static string ReceiptFooter2
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_FOOTER_2");
                }
            }

            /// <summary>
            /// Footer line three, returned as stored.
            /// </summary>
            public static string ReceiptFooter3
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_FOOTER_3");
                }
            }

            /// <summary>
            /// Footer line four, returned as stored.
            /// </summary>
            public static string ReceiptFooter4
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_FOOTER_4");
                }
            }

            /// <summary>
            /// Footer line five, returned as stored.
            /// </summary>
            public static string ReceiptFooter5
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_FOOTER_5");
                }
            }

            /// <summary>
            /// Footer line six, the last numbered footer.
            /// </summary>
            public static string ReceiptFooter6
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_FOOTER_6");
                }
            }

            /// <summary>
            /// First of two note lines, separate from the six footers.
            /// </summary>
            public static string ReceiptFooterNoteLine1
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_FOOTER_NOTE_LINE_1");
                }
            }

            /// <summary>
            /// Second note line, returned as stored.
            /// </summary>
            public static string ReceiptFooterNoteLine2
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_FOOTER_NOTE_LINE_2");
                }
            }

            /// <summary>
            /// First of six numbered header lines, each under its own mnemonic.
            /// </summary>
            public static string ReceiptHeader1
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_HEADER_1");
                }
            }

            /// <summary>
            /// Header line two, returned as stored.
            /// </summary>
            public static string ReceiptHeader2
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_HEADER_2");
                }
            }

            /// <summary>
            /// Header line three, returned as stored.
            /// </summary>
            public static string ReceiptHeader3
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_HEADER_3");
                }
            }

            /// <summary>
            /// Header line four, returned as stored.
            /// </summary>
            public static string ReceiptHeader4
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_HEADER_4");
                }
            }

            /// <summary>
            /// Header line five, returned as stored.
            /// </summary>
            public static string ReceiptHeader5
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_HEADER_5");
                }
            }

            /// <summary>
            /// Header line six, the last numbered header.
            /// </summary>
            public static string ReceiptHeader6
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_HEADER_6");
                }
            }

            /// <summary>
            /// Read and write flag; the setter's bool is stored lower-case.
            /// </summary>
            public static bool ReceiptPrinterCenterAlignHeaderText
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_RECEIPT_PRINTER_CENTER_ALIGN_HEADER_TEXT").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ReceiptPrinterCenterAlignHeaderText() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_RECEIPT_PRINTER_CENTER_ALIGN_HEADER_TEXT", value);
                }
            }


            /// <summary>
            /// Footer counterpart of the header alignment flag, on its own mnemonic.
            /// </summary>
            public static bool ReceiptPrinterCenterAlignFooterText
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_RECEIPT_PRINTER_CENTER_ALIGN_FOOTER_TEXT").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ReceiptPrinterCenterAlignFooterText() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_RECEIPT_PRINTER_CENTER_ALIGN_FOOTER_TEXT", value);
                }
            }


            /// <summary>
            /// Note-line alignment flag, read and written like the header and footer ones.
            /// </summary>
            public static bool ReceiptPrinterCenterAlignNoteText
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_RECEIPT_PRINTER_CENTER_ALIGN_NOTE_TEXT").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ReceiptPrinterCenterAlignNoteText() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_RECEIPT_PRINTER_CENTER_ALIGN_NOTE_TEXT", value);
                }
            }

            /// <summary>
            /// Read-only flag under EPOS_RECEIPT_PRINTER_DRIVER_TYPE_ESCPOS; other text throws.
            /// </summary>
            public static bool ReceiptPrinterESCPOS
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_RECEIPT_PRINTER_DRIVER_TYPE_ESCPOS").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ReceiptPrinterESCPOS() to Boolean - config value must be 'True' or 'False'");
                }
            }

            /// <summary>
            /// Read-only flag; the property name and the mnemonic differ slightly, so look up
            /// FORCE_PRINT_PREVIEW in the table.
            /// </summary>
            public static Boolean ReceiptPrinterForcePreview
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_RECEIPT_PRINTER_FORCE_PRINT_PREVIEW").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ReceiptPrinterForcePreview() to Boolean - config value must be 'True' or 'False'");
                }
            }

            /// <summary>
            /// Printer name text returned as stored.
            /// </summary>
            public static string ReceiptPrinterName
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_PRINTER_NAME");
                }
            }

            /// <summary>
            /// Raw code text returned with no escaping.
            /// </summary>
            public static string ReceiptPrinterPostPrintCode
            {
                get
                {
                    return Config.GetConfigValue("EPOS_RECEIPT_PRINTER_POST_PRINT_CODE");
                }
            }

            /// <summary>
            /// Read-only flag; empty text throws.
            /// </summary>
            public static Boolean ReceiptPrinterPresent
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_RECEIPT_PRINTER_PRESENT").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ReceiptPrinterPresent() to Boolean - config value must be 'True' or 'False'");
                }
            }

            /// <summary>
            /// Read-only flag under EPOS_RECEIPT_PRINT_INDIVIDUAL_LINE_ITEMS.
            /// </summary>
            public static Boolean ReceiptPrintIndividualLineItems
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_RECEIPT_PRINT_INDIVIDUAL_LINE_ITEMS").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ReceiptPrintIndividualLineItems() to Boolean - config value must be 'True' or 'False'");
                }
            }

            /// <summary>
            /// Read and write flag under EPOS_RECEIPT_PRINTER_PRINT_LOGO.
            /// </summary>
            public static bool ReceiptPrintLogo
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_RECEIPT_PRINTER_PRINT_LOGO").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ReceiptPrintLogo() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_RECEIPT_PRINTER_PRINT_LOGO", value);
                }
            }

            /// <summary>
            /// Read and write flag; the setter stores lower-case text.
            /// </summary>
            public static bool ShowStockLevels
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_SHOW_STOCK_LEVELS").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ShowStockLevels() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_SHOW_STOCK_LEVELS", value);
                }
            }

            /// <summary>
            /// Read and write flag with the same round trip.
            /// </summary>
            public static bool ShowClock
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_SHOW_CLOCK").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ShowClock() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_SHOW_CLOCK", value);
                }
            }

            /// <summary>
            /// Read and write flag with the same round trip.
            /// </summary>
            public static bool ShowProductButtons
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_SHOW_PRODUCT_BUTTONS").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ShowProductButtons() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_SHOW_PRODUCT_BUTTONS", value);
                }
            }


            /// <summary>
            /// Raw text returned as stored.
            /// </summary>
            public static string TillOpenString
            {
                get
                {
                    return Config.GetConfigValue("EPOS_TILL_OPEN_STRING");
                }
            }

            /// <summary>
            /// Read and write flag for the payment summary on receipts.
            /// </summary>
            public static bool ReceiptPrinterShowPaymentSummary
            {
                get
                {
                    var val = Config.GetConfigValue("EPOS_RECEIPT_PRINTER_SHOW_PAYMENT_SUMMARY").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast ReceiptPrinterShowPaymentSummary() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("EPOS_RECEIPT_PRINTER_SHOW_PAYMENT_SUMMARY", value);
                }
            }
            #endregion class properties

        }
        #endregion

        #region Finance
        //////////////////////////////
        //      Finance Config      //
        //////////////////////////////

        public static class Finance
        {
            #region class methods

            /// <summary>
            /// Members have the default values 0 and 1, which is what FINANCE_DEFAULT_TAX_MODE
            /// stores. Reordering them would change the meaning of numbers already stored.
            /// </summary>
            public enum TaxcalculationModes
            {
                /// <summary>
                /// Stored as 0.
                /// </summary>
                PerItem,
                /// <summary>
                /// Stored as 1.
                /// </summary>
                PerLine
            }

            /// <summary>
            /// True when any TillPaymentAccountRoutings row belongs to a computer with that name,
            /// matched through the Computer navigation property.
            /// </summary>
            static public bool IsComputerPaymentRouted(string ComputerName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Count() > 0 tests existence; several routings for one computer still give
                    // true.
                    return ctx.TillPaymentAccountRoutings.Where(t => t.Computer.ComputerName == ComputerName).Count() > 0;
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Returns the Rate of the first TaxRates row with that TaxId, as a double.
            /// </summary>
            static public double TaxRate(int TaxId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    // Get the rate for the tax
                    return ctx.TaxRates.Where(t => t.TaxId == TaxId).Select(t => new { t.Rate }).FirstOrDefault().Rate;
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            #endregion class methods

            #region properties

            /// <summary>
            /// The stored integer is cast straight to the enum: "0" gives PerItem, "1" gives
            /// PerLine, and "2" gives (TaxcalculationModes)2, a value with no named member, rather
            /// than an error.
            /// </summary>
            public static TaxcalculationModes DefaultTaxCalculationMode
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_DEFAULT_TAX_MODE").ToLower();

                    try
                    {
                        // Convert.ToInt32 parses under the current culture; the enum cast itself
                        // does no range check.
                        return (TaxcalculationModes)Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast DefaultTaxCalculationMode() to integer - config value must be a number.");
                    }
                }
                set
                {
                    // Stored in ComputerSettings as integer text, PerLine becoming "1", so
                    // ServerGuid must be set. Reads check ComputerSettings first and fall back to
                    // the database row.
                    Config.SetConfigValue("FINANCE_DEFAULT_TAX_MODE", Convert.ToInt32(value).ToString(), true);
                }
            }

            /// <summary>
            /// Read and write flag whose setter goes to ComputerSettings rather than the database;
            /// read it with the usual case-insensitive rule.
            /// </summary>
            public static bool PaymentSenseEnabled
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_PAYMENT_SENSE_ENABLED").ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast FinancePaymentSenseEnabled() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    // Written to ComputerSettings as capitalised "True" or "False". The getter
                    // lower-cases before matching, so both spellings read back.
                    Config.SetConfigValue("FINANCE_PAYMENT_SENSE_ENABLED", value ? "True" : "False", true);
                }
            }

            /// <summary>
            /// Address text read through the usual lookup and written to ComputerSettings, which
            /// needs ServerGuid.
            /// </summary>
            public static string PaymentSenseHostAddress
            {
                get
                {
                    return Config.GetConfigValue("FINANCE_PAYMENT_SENSE_HOST_ADDRESS");
                }
                set
                {
                    // SaveToRegistry true: the database row for this mnemonic is left as it was.
                    Config.SetConfigValue("FINANCE_PAYMENT_SENSE_HOST_ADDRESS", value, true);
                }
            }

            /// <summary>
            /// Key text read and written like the host address, with the write going to
            /// ComputerSettings.
            /// </summary>
            public static string PaymentSenseAPIKey
            {
                get
                {
                    return Config.GetConfigValue("FINANCE_PAYMENT_SENSE_API_KEY");
                }
                set
                {
                    Config.SetConfigValue("FINANCE_PAYMENT_SENSE_API_KEY", value, true);
                }
            }

            /// <summary>
            /// Terminal id text; the setter writes to ComputerSettings and fails when ServerGuid is
            /// unset.
            /// </summary>
            public static string PaymentSenseTerminalId
            {
                get
                {
                    return Config.GetConfigValue("FINANCE_PAYMENT_SENSE_TERMINAL_ID");
                }
                set
                {
                    Config.SetConfigValue("FINANCE_PAYMENT_SENSE_TERMINAL_ID", value, true);
                }
            }

            /// <summary>
            /// Account id read as an int; the setter writes its ToString text to ComputerSettings.
            /// </summary>
            public static int PaymentSenseCashBackDestinationAccount
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_PAYMENT_SENSE_DEFAULT_ACCOUNT").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PaymentSenseCashBackDestinationAccount() to integer - config value must be a number");
                    }
                }
                set
                {
                    // ToString is needed because this overload takes a string value.
                    Config.SetConfigValue("FINANCE_PAYMENT_SENSE_DEFAULT_ACCOUNT", value.ToString(), true);
                }
            }

            /// <summary>
            /// Read-only switch; any text other than true or false, including empty, throws.
            /// </summary>
            public static bool AccountsEnabled
            {
                get
                {
                    var val = Config.GetConfigValue("ACCOUNTS_ENABLED").ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast AccountsEnabled() to Boolean - config value must be 'True' or 'False'");
                    }
                }
            }

            /// <summary>
            /// Id round trip through ComputerSettings, read back through the usual lookup order.
            /// </summary>
            public static int CashBackAccountId
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_CASHBACK_ACCOUNT_ID").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast CashBackAccountId() to integer - config value must be a number");
                    }
                }
                set
                {
                    // Written to ComputerSettings only; a database row with the same mnemonic
                    // stays unchanged and is hidden while ServerGuid is set.
                    Config.SetConfigValue("FINANCE_CASHBACK_ACCOUNT_ID", value.ToString(), true);
                }
            }

            /// <summary>
            /// Reports whether IS_VAT_REGISTERED holds a valid answer at all: "true" or "false" in
            /// any case gives true, null or empty gives false, anything else throws. It pairs with
            /// IsVATRegistered, which reads the same key.
            /// </summary>
            public static bool IsVatConfigured
            {
                get
                {
                    // The ?. operator keeps a null stored value from throwing, so the null case
                    // below can match.
                    var val = Config.GetConfigValue("IS_VAT_REGISTERED")?.ToLower();

                    switch (val)
                    {
                        case "true":
                        case "false":
                            return true;
                        case null:
                        case "":
                            return false;
                        default:
                            throw new Exception("Could not cast IsVATRegistered() to Boolean - config value must be 'True' or 'False'");
                    }
                }
            }

            /// <summary>
            /// Only "true" in any case gives true. Null, empty and "false" all give false, so a
            /// system with nothing set reads as not registered.
            /// </summary>
            public static bool IsVATRegistered
            {
                get
                {
                    // Null-conditional, like IsVatConfigured, so a null stored value reaches the
                    // null case below.
                    var val = Config.GetConfigValue("IS_VAT_REGISTERED")?.ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case null:
                        case "":
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast IsVATRegistered() to Boolean - config value must be 'True' or 'False'");
                    }
                }
            }

            /// <summary>
            /// Integer round trip through the database, unlike the Finance setters above that use
            /// ComputerSettings.
            /// </summary>
            public static int RegionCountryId
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_REGIONAL_COUNTRY_ID").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast RegionCountryId() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("FINANCE_REGIONAL_COUNTRY_ID", value);
                }
            }

            /// <summary>
            /// Symbol text read and written verbatim in the database.
            /// </summary>
            public static string RegionCurrencySymbol
            {
                get
                {
                    return Config.GetConfigValue("FINANCE_REGIONAL_CURRENCY_UNICODE_SYMBOL");
                }
                set
                {
                    Config.SetConfigValue("FINANCE_REGIONAL_CURRENCY_UNICODE_SYMBOL", value);
                }
            }
            /// <summary>
            /// Currency code text; the ISO 4217 format is not checked.
            /// </summary>
            public static string RegionISO4217Code
            {
                get
                {
                    return Config.GetConfigValue("FINANCE_REGIONAL_CURRENCY_ISO4217_CODE");
                }
                set
                {
                    Config.SetConfigValue("FINANCE_REGIONAL_CURRENCY_ISO4217_CODE", value);
                }
            }

            /// <summary>
            /// Tax name text read and written verbatim.
            /// </summary>
            public static string RegionCurrencyTaxName
            {
                get
                {
                    return Config.GetConfigValue("FINANCE_REGIONAL_TAX_NAME");
                }
                set
                {
                    Config.SetConfigValue("FINANCE_REGIONAL_TAX_NAME", value);
                }
            }

            /// <summary>
            /// Read-only id parsed from SYS_DB_FIN_TILL_HUMAN_ACCT_ID.
            /// </summary>
            public static int TillAccountTypeId
            {
                get
                {
                    var val = Config.GetConfigValue("SYS_DB_FIN_TILL_HUMAN_ACCT_ID").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast TillAccountTypeId() to integer - config value must be a number");
                    }
                }
            }

            /// <summary>
            /// A missing or empty value counts as disabled rather than an error; only unexpected
            /// text throws.
            /// </summary>
            public static bool CreditControlEnabled
            {
                get
                {
                    // Null-conditional, so a null stored value falls into the null case.
                    var val = Config.GetConfigValue("FINANCE_CREDIT_CONTROL_ENABLED")?.ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case null:
                        case "":
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast CreditControlEnabled() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    // bool.ToString gives "True" or "False". Passed as a string, it binds to the
                    // object overload and reaches the database capitalised, which the getter
                    // lower-cases.
                    Config.SetConfigValue("FINANCE_CREDIT_CONTROL_ENABLED", value.ToString());
                }
            }

            /// <summary>
            /// Action id parsed as an int; the setter writes its text to the database.
            /// </summary>
            public static int CreditControlNoCreditActionId
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_CREDIT_NO_CREDIT_ACTION_ID").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast CreditControlNoCreditActionId() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("FINANCE_CREDIT_NO_CREDIT_ACTION_ID", value);
                }
            }

            /// <summary>
            /// Same integer round trip for the insufficient-credit action.
            /// </summary>
            public static int CreditControlInsufficientCreditActionId
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_CREDIT_INSUFFICIENT_CREDIT_ACTION_ID").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast CreditControlInsufficientCreditActionId() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("FINANCE_CREDIT_INSUFFICIENT_CREDIT_ACTION_ID", value);
                }
            }

            /// <summary>
            /// Same integer round trip for the overdue action.
            /// </summary>
            public static int CreditControlOverdueActionId
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_CREDIT_OVERDUE_CREDIT_ACTION_ID").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast CreditControlOverdueActionId() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("FINANCE_CREDIT_OVERDUE_CREDIT_ACTION_ID", value);
                }
            }

            /// <summary>
            /// Same integer round trip for the on-stop action.
            /// </summary>
            public static int CreditControlOnStopActionId
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_CREDIT_ON_STOP_CREDIT_ACTION_ID").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast CreditControlOnStopActionId() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("FINANCE_CREDIT_ON_STOP_CREDIT_ACTION_ID", value);
                }
            }

            /// <summary>
            /// Lenient flag like CreditControlEnabled: missing or empty means false.
            /// </summary>
            public static bool CreditControlNoCreditActionOverridable
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_CREDIT_NO_CREDIT_ACTION_OVERRIDABLE")?.ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case null:
                        case "":
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast CreditControlNoCreditActionOverridable() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    Config.SetConfigValue("FINANCE_CREDIT_NO_CREDIT_ACTION_OVERRIDABLE", value.ToString());
                }
            }

            /// <summary>
            /// Same lenient parsing; its mnemonic lacks the CREDIT_ACTION wording used by the other
            /// three.
            /// </summary>
            public static bool CreditControlInsufficientCreditActionOverridable
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_CREDIT_INSUFFICIENT_ACTION_OVERRIDABLE")?.ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case null:
                        case "":
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast CreditControlInsufficientCreditActionOverridable() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    Config.SetConfigValue("FINANCE_CREDIT_INSUFFICIENT_ACTION_OVERRIDABLE", value.ToString());
                }
            }

            /// <summary>
            /// Same lenient parsing for the overdue action.
            /// </summary>
            public static bool CreditControlOverdueActionOverridable
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_CREDIT_OVERDUE_CREDIT_ACTION_OVERRIDABLE")?.ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case null:
                        case "":
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast CreditControlOverdueActionOverridable() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    Config.SetConfigValue("FINANCE_CREDIT_OVERDUE_CREDIT_ACTION_OVERRIDABLE", value.ToString());
                }
            }

            /// <summary>
            /// Same lenient parsing for the on-stop action.
            /// </summary>
            public static bool CreditControlOnStopActionOverridable
            {
                get
                {
                    var val = Config.GetConfigValue("FINANCE_CREDIT_ON_STOP_CREDIT_ACTION_OVERRIDABLE")?.ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case null:
                        case "":
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast CreditControlOnStopActionOverridable() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    Config.SetConfigValue("FINANCE_CREDIT_ON_STOP_CREDIT_ACTION_OVERRIDABLE", value.ToString());
                }
            }

            #endregion class properties
        }
        #endregion

        #region List Views
        //////////////////////////////
        //       List Views         //
        //////////////////////////////

        public static class ListViews
        {
            #region class methods

            /// <summary>
            /// Sets the visibility flag on the single ListViewUsersColumns row for this user and
            /// column, then saves. ColumnId alone, with the user, picks the row; no list view id is
            /// involved.
            /// </summary>
            static public void UpdateColumnVisible(int UserId, int ColumnId, bool Visible, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    //Get the requested column
                    var dbVal = ctx.ListViewUsersColumns.Where(l => l.UserId == UserId && l.ColumnId == ColumnId).FirstOrDefault();

                    //Update the database field
                    dbVal.ColumnVisible = Visible;

                    ctx.UpdateObject(dbVal);
                    // Saves at once; a caller passing ctx also commits its other pending changes
                    // here.
                    ctx.SaveChanges();
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Moves one column within a user's list view. Visible columns are first renumbered 10,
            /// 20, 30 in their current order, and the moved column then gets NewIndex*10+1.
            /// Example: A, B, C, D at 10 to 40; moving D with NewIndex 1 gives D=11, so the order
            /// becomes A, D, B, C. Hidden columns keep their old ColumnOrder.
            /// </summary>
            static public void UpdateColumnOrder(int UserId, int ListViewId, int ColumnId, int NewIndex, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    //Get the requested column's order and re-align to multiple of 10
                    var dbVals = ctx.ListViewUsersColumns.Where(l => l.UserId == UserId && l.ListViewColumn.ListViewId == ListViewId && l.ColumnVisible == true).OrderBy(l => l.ColumnOrder).ToList<ListViewUsersColumn>();
                    // Align multiple of 10
                    int OrderCount = 10;
                    // Steps of 10 leave gaps, so the value ending in 1 set below can never equal a
                    // renumbered neighbour.
                    foreach (var dbVal in dbVals)
                    {
                        // The moved column is renumbered too, then overwritten below; only visible
                        // columns take part.
                        dbVal.ColumnOrder = OrderCount;
                        ctx.UpdateObject(dbVal);
                        OrderCount += 10;
                    }
                    //Update with the new ColumnOrderIndex
                    ListViewUsersColumn ImportantColumnFound = dbVals.Where(vc => vc.ColumnId == ColumnId).FirstOrDefault();
                    // NewIndex 0 becomes 1, below the first renumbered value of 10, so the column
                    // moves to the front.
                    if (NewIndex == 0)
                    {
                        ImportantColumnFound.ColumnOrder = 1;
                        ctx.UpdateObject(ImportantColumnFound);
                    }
                    else
                    {
                        // Example: NewIndex 2 gives 21, between the columns now at 20 and 30. An
                        // index past the last column gives a value above all the others, so the
                        // column sorts last.
                        ImportantColumnFound.ColumnOrder = (NewIndex * 10) + 1;
                        ctx.UpdateObject(ImportantColumnFound);
                    }
                    // The renumbered rows and the moved one are saved together in one SaveChanges.
                    ctx.SaveChanges();
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Stores a new width for one user's column. ColumnId 0 returns before any query or
            /// save.
            /// </summary>
            static public void UpdateColumnWidth(int UserId, int ColumnId, int Width, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    //Get the requested column's order
                    if (ColumnId == 0)
                        return;
                    // Matched by user and column only, like UpdateColumnVisible.
                    var dbVal = ctx.ListViewUsersColumns.Where(l => l.UserId == UserId && l.ColumnId == ColumnId).FirstOrDefault();

                    //Update with the new ColumnOrderIndex
                    dbVal.ColumnWidth = Width;

                    ctx.UpdateObject(dbVal);
                    ctx.SaveChanges();
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Returns every column of one list view for a user, hidden ones included, sorted by
            /// ColumnOrder. Each row is flattened into ListViewColumnData, with the text, name,
            /// data type name and alignment description pulled through navigation properties.
            /// </summary>
            static public List<ListViewColumnData> ListColumns(int UserId, int ListViewId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    //Get the requested column
                    return ctx.ListViewUsersColumns.Where(l => l.ListViewColumn.ListViewId == ListViewId && l.UserId == UserId).OrderBy(l => l.ColumnOrder).Select(l => new ListViewColumnData { Text = l.ListViewColumn.Text, ColumnWidth = l.ColumnWidth, Name = l.ListViewColumn.Name, DataTypeName = l.ListViewColumn.DataType.DataTypeName, TextAlignType = l.ListViewColumn.TextAlignType.Description, ColumnVisible = l.ColumnVisible, ColumnId = l.ColumnId }).ToList<ListViewColumnData>();
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Removes every column row for the user across all list views, then saves once.
            /// </summary>
            static public void DeleteUserColumns(int UserId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    //Get the requested column
                    var dbVal = ctx.ListViewUsersColumns.Where(uc => uc.UserId == UserId).ToList();

                    foreach (var o in dbVal)
                    {
                        // Each row is only marked for deletion here; nothing is removed until the
                        // single save after the loop.
                        ctx.DeleteObject(o);
                    }
                    ctx.SaveChanges();
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// All of the user's rows across every list view, with no ordering applied.
            /// </summary>
            static public List<ListViewUsersColumn> UserColumns(int UserId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    //Get the requested column
                    return ctx.ListViewUsersColumns.Where(l => l.UserId == UserId).ToList<ListViewUsersColumn>();
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Like UserColumns but only visible rows; also unordered, whereas ListColumns sorts by
            /// ColumnOrder.
            /// </summary>
            static public List<ListViewUsersColumn> VisibleUserColumns(int UserId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    //Get the requested column
                    return ctx.ListViewUsersColumns.Where(l => l.UserId == UserId && l.ColumnVisible == true).ToList<ListViewUsersColumn>();
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Inserts the given row and saves at once, then returns the same instance the caller
            /// passed in.
            /// </summary>
            static public ListViewUsersColumn Add(ListViewUsersColumn Column, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    ctx.AddToListViewUsersColumns(Column);
                    ctx.SaveChanges();
                    return Column;
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Copies only order, visibility and width from Column onto the stored row matched by
            /// user and column id; other fields on Column are ignored. A null Column returns
            /// without saving.
            /// </summary>
            static public void Update(ListViewUsersColumn Column, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    if (Column == null)
                        return;
                    //Get the requested column to update
                    var dbVal = ctx.ListViewUsersColumns.Where(uc => uc.UserId == Column.UserId && uc.ColumnId == Column.ColumnId).FirstOrDefault();

                    // The three copied fields are the ones UpdateColumnOrder, UpdateColumnVisible
                    // and UpdateColumnWidth also change, so this can apply all three in one save.
                    dbVal.ColumnOrder = Column.ColumnOrder;
                    dbVal.ColumnVisible = Column.ColumnVisible;
                    dbVal.ColumnWidth = Column.ColumnWidth;

                    ctx.UpdateObject(dbVal);
                    ctx.SaveChanges();
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            #endregion class methods

            //Called from ListViewColumnsFrom.
            ///used as a template not a model
            public class ListViewColumnData
            {
                /// <summary>
                /// Header text taken from the shared ListViewColumn definition, the same for every
                /// user.
                /// </summary>
                public string Text { get; set; }
                /// <summary>
                /// Per-user width from ListViewUsersColumns.
                /// </summary>
                public int ColumnWidth { get; set; }
                /// <summary>
                /// Column name from the ListViewColumn definition.
                /// </summary>
                public string Name { get; set; }
                /// <summary>
                /// DataTypeName of the column's DataType, carried as text.
                /// </summary>
                public string DataTypeName { get; set; }
                /// <summary>
                /// The alignment type's Description text, not an enum value.
                /// </summary>
                public string TextAlignType { get; set; }
                /// <summary>
                /// Per-user flag; ListColumns fills it for hidden columns too.
                /// </summary>
                public bool ColumnVisible { get; set; }
                /// <summary>
                /// Id that UpdateColumnVisible, UpdateColumnWidth and UpdateColumnOrder take to
                /// find the user's row.
                /// </summary>
                public int ColumnId { get; set; }
            }

            #region enums

            // Any new ListViews need adding to this enum & the DB with their own unique Id (confrom with enum)
            public enum ListViewIds
            {
                /// <summary>
                /// Explicit values from 1 to 24 with no gaps; a new list view takes the next
                /// number.
                /// </summary>
                StockFormMainListView = 1,
                OrderFormMainDataGrid = 2,  // NB: the Ids must be sequential so that the function
                OrdersFormMainListView = 3,  // UpdateColumnVisible works for both grid and listview
                PurchasesFormMainListView = 4,
                CustomersFormMainListView = 5,
                CustomersFormProducReportListView = 6,
                CustomerDetailsFormProducReportListView = 7,
                ProductsFormProducReportListView = 8,
                ProductDetailsFormProducReportListView = 9,
                SuppliersFormProducReportListView = 10,
                SupplierDetailsFormProductReportListView = 11,
                OrdersViewPurchasesReportListView = 12,
                OrderDetailsViewPurchasesReportListView = 13,
                ProductsViewPurchasesReportListView = 14,
                ProductDetailsViewPurchasesReportListView = 15,
                SuppliersViewPurchasesReportListView = 16,
                SupplierDetailsViewPurchasesReportListView = 17,
                OrderSalesReportListView = 18,
                SalespersonSalesReportListView = 19,
                ProductRelatedDocumentsSalesReportListView = 20,
                CustomerPurchasesReportListView = 21,
                SalespersonPurchasesReportListView = 22,
                ProductRelatedDocumentsPurchasesReportListView = 23,
                CustomersFormOrderHistoryListView = 24,
                // The customer screen's names for its two lists
                Customers = CustomersFormMainListView,
                /// <summary>
                /// Alias with the value 24, like Customers with 5 just above it; neither adds a
                /// list view, and ToString on 24 may give either name.
                /// </summary>
                OrderHistory = CustomersFormOrderHistoryListView,

            }

            //add any ListView ColumnIds into this enum
            public enum ListViewUserColumnIds
            {
                /// <summary>
                /// Explicit, non-sequential values, so the order of members does not matter; each
                /// name is fixed to its number.
                /// </summary>
                OrdersFormColumnNet = 53,
                OrdersFormColumnTax = 57,
                OrdersFormColumnGross = 58,
                PurchasesFormColumnNet = 77,
                PurchasesFormColumnTax = 78,
                PurchasesFormColumnGross = 79,
                colDatesRequired = 75,
                colDatesExpected = 76
            }

            #endregion enums
        }
        #endregion

        #region Orders
        //////////////////////////////
        //          Orders          //
        //////////////////////////////

        public static class Orders
        {
            #region class methods
            /// <summary>
            /// Reads the visibility of column 38 for UserId 0; no such row gives false. The same
            /// query runs twice, once to test for null and once to read the flag.
            /// </summary>
            static public bool SerialNumberColumnVisible(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Every serial-number helper here uses the literal 38, so a change to that id
                    // must be made in all of them.
                    return ctx.ListViewUsersColumns.Where(l => l.UserId == 0 && l.ColumnId == 38).Select(l => new { l.ColumnVisible }).FirstOrDefault() != null ? ctx.ListViewUsersColumns.Where(l => l.UserId == 0 && l.ColumnId == 38).Select(l => new { l.ColumnVisible }).FirstOrDefault().ColumnVisible : false;
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Header text of ListViewColumn 38, the column definition that the other serial-number
            /// helpers address.
            /// </summary>
            static public string SerialNumberColumnHeaderText(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ListViewColumns.Where(l => l.ListViewColumnId == 38).Select(l => new { l.Text }).FirstOrDefault().Text;
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Sets visibility for column 38 on every user's row, not only UserId 0, then saves
            /// once.
            /// </summary>
            static public void UpdateSerialNumberColumnVisible(bool Visible, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    // Rows are changed while the query is being enumerated and are saved only
                    // after the loop ends.
                    foreach (var Column in ctx.ListViewUsersColumns.Where(l => l.ColumnId == 38))
                    {
                        Column.ColumnVisible = Visible;
                        ctx.UpdateObject(Column);
                    }
                    ctx.SaveChanges();
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            //Update column.Text for serial number field, called from ListViewUsersColumnsFrom.
            static public void UpdateSerialNumberColumnName(string Name, PelviriaEntities ctx = null)
            {
                // Renames the shared column definition, so every user's list shows the new header,
                // not just one user's.
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    //Grab column
                    var column = ctx.ListViewColumns.Where(l => l.ListViewColumnId == 38).FirstOrDefault();
                    //Update Text
                    column.Text = Name;

                    //Update DB
                    ctx.UpdateObject(column);
                    // A single save commits the rename.
                    ctx.SaveChanges();
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }

            }

            /// <summary>
            /// Read-only id parsed from SYS_DB_OT_SHOP_SALE_ID.
            /// </summary>
            public static int ShopSaleTypeId
            {
                get
                {
                    var val = Config.GetConfigValue("SYS_DB_OT_SHOP_SALE_ID").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast SYS_DB_OT_SHOP_SALE_ID to integer - config value must be a number");
                    }
                }
            }

            #endregion class methods
        }
        #endregion

        #region Products
        //////////////////////////////
        //        Products          //
        //////////////////////////////

        public static class Products
        {
            /// <summary>
            /// One row of a flattened category tree; CategoryId holds a subcategory id when
            /// IsSubcategory is true.
            /// </summary>
            public class LoyaltyPointsDefaultsData
            {
                public int CategoryId { get; set; }
                public string Description { get; set; }
                /// <summary>
                /// Double, converted from the category's nullable default, with null becoming 0.
                /// </summary>
                public double LoyaltyPoints { get; set; }
                public bool IsSubcategory { get; set; }
            }

            /// <summary>
            /// Builds a flat list in which each category is followed directly by its subcategories.
            /// Subcategory descriptions are indented by three spaces for display, and null default
            /// points become 0. The lists come from IXTETOR.Products.Categories, called without
            /// ctx.
            /// </summary>
            public static List<LoyaltyPointsDefaultsData> LoyaltyPointsDefaults(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Starts empty, so a system with no categories returns an empty list.
                    List<LoyaltyPointsDefaultsData> ConfigValues = new List<LoyaltyPointsDefaultsData>();

                    // For each category, add to list of config values
                    foreach (var category in IXTETOR.Products.Categories.List(false))
                    {
                        // Example: a category with null DefaultLoyaltyPoints gives a row with 0
                        // points and IsSubcategory false, and its subcategory with 5 points then
                        // follows with its name indented and IsSubcategory true.
                        LoyaltyPointsDefaultsData c = new LoyaltyPointsDefaultsData() { CategoryId = category.CategoryId, IsSubcategory = false, Description = category.Description, LoyaltyPoints = (Double)((category.DefaultLoyaltyPoints != null) ? category.DefaultLoyaltyPoints : 0) };
                        ConfigValues.Add(c);
                        // Include it's subcategories in the list
                        foreach (var scategory in IXTETOR.Products.Categories.Subcategories.List(category.CategoryId, false))
                        {
                            // CategoryId here is the SubCategoryId, so ids from the two kinds of
                            // row can overlap; use IsSubcategory to tell them apart.
                            LoyaltyPointsDefaultsData c1 = new LoyaltyPointsDefaultsData() { CategoryId = scategory.SubCategoryId, IsSubcategory = true, Description = "   " + scategory.Description, LoyaltyPoints = (Double)((scategory.DefaultLoyaltyPoints != null) ? scategory.DefaultLoyaltyPoints : 0) };
                            ConfigValues.Add(c1);
                        }
                    }

                    return ConfigValues;
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Row for the margin defaults grid. ParentCategoryId is 0 for top-level rows and the
            /// parent's OriginalCategoryId for subcategories.
            /// </summary>
            public class CategoryDefaultsData
            {
                public int CategoryOptionsId { get; set; }
                public bool IsSubcategory { get; set; }
                public string Description { get; set; }
                public int OriginalCategoryId { get; set; }
                public double TradeMargin { get; set; }
                public double RetailMargin { get; set; }
                public int ParentCategoryId { get; set; }
            }

            /// <summary>
            /// Same flattening as LoyaltyPointsDefaults, but it carries trade and retail margins
            /// and a parent id instead of points.
            /// </summary>
            public static List<CategoryDefaultsData> CategoryDefaults(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Empty when there are no categories.
                    List<CategoryDefaultsData> ConfigValues = new List<CategoryDefaultsData>();

                    // For each category, add to list of config values
                    foreach (var category in IXTETOR.Products.Categories.List(false))
                    {
                        // Null margins become 0; ParentCategoryId 0 marks a top-level category.
                        CategoryDefaultsData c = new CategoryDefaultsData() { Description = category.Description, OriginalCategoryId = category.CategoryId, ParentCategoryId = 0, RetailMargin = ((category.DefaultRetailMargin != null) ? (Double)category.DefaultRetailMargin : 0), TradeMargin = ((category.DefaultTradeMargin != null) ? (Double)category.DefaultTradeMargin : 0), IsSubcategory = false };
                        ConfigValues.Add(c);
                        // Include it's subcategories in the list
                        foreach (var scategory in IXTETOR.Products.Categories.Subcategories.List(category.CategoryId, false))
                        {
                            // ParentCategoryId is copied from c, the category row added just
                            // before, so each subcategory points at its own parent.
                            CategoryDefaultsData c1 = new CategoryDefaultsData() { Description = "   " + scategory.Description, OriginalCategoryId = scategory.SubCategoryId, ParentCategoryId = c.OriginalCategoryId, RetailMargin = ((scategory.DefaultRetailMargin != null) ? (Double)scategory.DefaultRetailMargin : 0), TradeMargin = ((scategory.DefaultTradeMargin != null) ? (Double)scategory.DefaultTradeMargin : 0), IsSubcategory = true };
                            ConfigValues.Add(c1);
                        }
                    }

                    return ConfigValues;
                }
                catch (Exception err)
                { throw Exceptions.TranslatedException(err); }
            }

            #region Config
            /// <summary>
            /// Read and write flag. Only true or false are accepted on read; the setter stores
            /// lower-case text.
            /// </summary>
            public static bool InfoImageUseBlobs
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGES_USE_BLOBS").ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast InfoImageUseBlobs() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGES_USE_BLOBS", value);
                }
            }
            /// <summary>
            /// Read and write flag with the same strict parsing.
            /// </summary>
            public static bool InfoImageResize
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE").ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast InfoImageResize() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE", value);
                }
            }
            /// <summary>
            /// Read and write flag with the same strict parsing.
            /// </summary>
            public static bool InfoImageResizeSaveJpg
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_SAVE_JPG").ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast InfoImageResizeSaveJpg() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_SAVE_JPG", value);
                }
            }

            /// <summary>
            /// Text returned as stored from STOCK_PUBLISH_LABEL.
            /// </summary>
            public static string PublishLabel
            {
                get
                {
                    return Config.GetConfigValue("STOCK_PUBLISH_LABEL");
                }
            }

            /// <summary>
            /// Colour held as a single integer; no format is imposed here beyond Int32 parsing.
            /// </summary>
            public static int InfoImageResizeBGColour
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_BG_COLOUR").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast InfoImageResizeBGColour() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_BG_COLOUR", value);
                }
            }

            /// <summary>
            /// Read-only integer; no setter exists.
            /// </summary>
            public static int InfoImageResizeBorderPadding
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_BORDER_PADDING").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast InfoImageResizeBorderPadding() to integer - config value must be a number");
                    }
                }
            }

            /// <summary>
            /// A bool flag, while InfoImageResizeHeightSize holds the size itself.
            /// </summary>
            public static bool InfoImageResizeHeight
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_HEIGHT").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast InfoImageResizeHeight() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_HEIGHT", value);
                }
            }

            /// <summary>
            /// Integer round trip for the height size.
            /// </summary>
            public static int InfoImageResizeHeightSize
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_HEIGHT_SIZE").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast InfoImageResizeHeightSize() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_HEIGHT_SIZE", value);
                }
            }

            /// <summary>
            /// Integer round trip with no range check, so any Int32 is stored and returned.
            /// </summary>
            public static int InfoImageResizeJpgCompression
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_JPG_COMPRESSION").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast InfoImageResizeJpgCompression() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_JPG_COMPRESSION", value);
                }
            }

            /// <summary>
            /// Strict true/false switch; the setter stores lower-case text.
            /// </summary>
            public static bool InfoImageResizeMakeSquare
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_MAKE_SQUARE").ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast InfoImageResizeMakeSquare() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_MAKE_SQUARE", value);
                }
            }

            /// <summary>
            /// Strict true/false switch on PRODUCT_INFO_USE_INLINE_HTML_STYLES.
            /// </summary>
            public static bool ProductInfoHtmlUseInlineStyles
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_USE_INLINE_HTML_STYLES").ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast ProductInfoHtmlUseInlineStyles() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_USE_INLINE_HTML_STYLES", value);
                }
            }

            /// <summary>
            /// Integer round trip for the square size.
            /// </summary>
            public static int InfoImageResizeSquareSize
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_SQUARE_SIZE").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast InfoImageResizeSquareSize() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_SQUARE_SIZE", value);
                }
            }

            /// <summary>
            /// A bool flag, paired with InfoImageResizeWidthSize for the size.
            /// </summary>
            public static bool InfoImageResizeWidth
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_WIDTH").ToLower();

                    switch (val)
                    {
                        case "true":
                            return true;
                        case "false":
                            return false;
                        default:
                            throw new Exception("Could not cast InfoImageResizeWidth() to Boolean - config value must be 'True' or 'False'");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_WIDTH", value);
                }
            }

            public static int InfoImageResizeWidthSize
            {
                get
                {
                    // The extra parentheses change nothing; the text is lower-cased and parsed
                    // like the other sizes.
                    var val = (Config.GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_WIDTH_SIZE").ToLower());

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast InfoImageResizeWidthSize() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_WIDTH_SIZE", value);
                }
            }

            /// <summary>
            /// Read and write flag under ASSY_BOM_ENABLED.
            /// </summary>
            public static bool AssembliesEnabled
            {
                get
                {
                    var val = Config.GetConfigValue("ASSY_BOM_ENABLED").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast AssembliesEnabled() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("ASSY_BOM_ENABLED", value);
                }
            }

            /// <summary>
            /// Read and write flag under ASSY_VERSIONS_USE_SAME_SELL_PRICE.
            /// </summary>
            public static bool AssembliesVersionsUseSameSellPrice
            {
                get
                {
                    var val = Config.GetConfigValue("ASSY_VERSIONS_USE_SAME_SELL_PRICE").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast AssembliesVersionsUseSameSellPrice() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("ASSY_VERSIONS_USE_SAME_SELL_PRICE", value);
                }
            }

            /// <summary>
            /// Read and write flag under PRODUCT_EDITOR_COST_PRICE_CHANGES_MARGIN.
            /// </summary>
            public static bool CostPriceChangesMargin
            {
                get
                {
                    var val = Config.GetConfigValue("PRODUCT_EDITOR_COST_PRICE_CHANGES_MARGIN").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast DoNotChangeSellPrice() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("PRODUCT_EDITOR_COST_PRICE_CHANGES_MARGIN", value);
                }
            }

            /// <summary>
            /// Read and write flag under ASSY_AUTO_CALC_COST_PRICE.
            /// </summary>
            public static bool AssembliesUseAutoCostPrice
            {
                get
                {
                    var val = Config.GetConfigValue("ASSY_AUTO_CALC_COST_PRICE").ToLower();

                    if (val == "true")
                        return true;
                    if (val == "false")
                        return false;
                    throw new Exception("Could not cast AssembliesUseAutoCostPrice() to Boolean - config value must be 'True' or 'False'");
                }
                set
                {
                    Config.SetConfigValue("ASSY_AUTO_CALC_COST_PRICE", value);
                }
            }
            #endregion
            /// <summary>
            /// Explicit values starting at 1, so integer casts of these members stay stable if
            /// members are reordered.
            /// </summary>
            public enum StockControlModes
            {
                scmManual = 1,
                scmSemiAutomatic = 2,
                scmAutomatic = 3,
                // Modes of other versions in which stock is not allocated; STOCK_ALLOCATION_MODE never gives them here.
                ImportOnly = 4,
                Disabled = 5
            }

            /// <summary>
            /// Stored as text: "manual", "semi-automatic" or "automatic". Matching is
            /// case-insensitive, and any other text, including empty, reads as scmManual rather
            /// than throwing.
            /// </summary>
            public static StockControlModes StockControlMode
            {
                get
                {
                    var val = Config.GetConfigValue("STOCK_ALLOCATION_MODE").ToLower();

                    try
                    {
                        // The switch matches whole lower-cased strings, so "Semi-Automatic" maps
                        // to scmSemiAutomatic.
                        switch (val)
                        {
                            case "manual":
                                return StockControlModes.scmManual;
                            case "semi-automatic":
                                return StockControlModes.scmSemiAutomatic;
                            case "automatic":
                                return StockControlModes.scmAutomatic;
                            default:
                                // Fallback for unknown or empty values, so the getter always
                                // returns one of the three allocation modes.
                                return StockControlModes.scmManual;
                        }
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast StockControlMode() - config value must be a StockControlMode");
                    }
                }
                set
                {
                    // Only the three allocation modes are written as text. Any other member hits
                    // the default branch and returns without touching the store.
                    switch (value)
                    {
                        case StockControlModes.scmManual:
                            Config.SetConfigValue("STOCK_ALLOCATION_MODE", "manual");
                            break;
                        case StockControlModes.scmSemiAutomatic:
                            Config.SetConfigValue("STOCK_ALLOCATION_MODE", "semi-automatic");
                            break;
                        case StockControlModes.scmAutomatic:
                            Config.SetConfigValue("STOCK_ALLOCATION_MODE", "automatic");
                            break;
                        default:
                            return;
                    }
                }
            }
            
        }
        #endregion

        #region Server

        //////////////////////////////
        //          Server          //
        //////////////////////////////

        public static class Server
        {
            #region class methods
            /// <summary>
            /// Same key as Config.SysSrvCompanyName, read on the caller's ctx.
            /// </summary>
            static public string CompanyName(PelviriaEntities ctx = null)
            {
                return Config.GetConfigValue("SYS_SRV_COMPANY_NAME", ctx);
            }

            static public void UpdateCompanyName(string CompanyName, PelviriaEntities ctx = null)
            {
                // SaveToRegistry is false, so this updates the database row through the object
                // overload.
                Config.SetConfigValue("SYS_SRV_COMPANY_NAME", CompanyName, false, ctx);
            }

            /// <summary>
            /// Same key as Config.SysSrvCompanyDescription, read on the caller's ctx.
            /// </summary>
            static public string CompanyDescription(PelviriaEntities ctx = null)
            {
                return Config.GetConfigValue("SYS_SRV_COMPANY_DESCRIPTION", ctx);
            }

            static public void UpdateCompanyDescription(string CompanyDescription, PelviriaEntities ctx = null)
            {
                // Database write through the object overload, sharing ctx with the caller.
                Config.SetConfigValue("SYS_SRV_COMPANY_DESCRIPTION", CompanyDescription, false, ctx);
            }

            /// <summary>
            /// Read with the caller's ctx. Matching is case-insensitive true/false, and any other
            /// text throws.
            /// </summary>
            static public bool AuthorisedLocal(PelviriaEntities ctx = null)
            {
                var val = Config.GetConfigValue("SYS_SRV_AUTHORISED_LOCAL", ctx).ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast AuthorisedLocal() to Boolean - config value must be 'True' or 'False'");
            }

            static public void UpdateAuthorisedLocal(bool AuthorisedLocal, PelviriaEntities ctx = null)
            {
                // The bool goes to the object overload and is stored lower-case.
                Config.SetConfigValue("SYS_SRV_AUTHORISED_LOCAL", AuthorisedLocal, ctx);
            }

            /// <summary>
            /// Same parsing as AuthorisedLocal, under SYS_SRV_AUTHORISED_CLOUD.
            /// </summary>
            static public bool AuthorisedCloud(PelviriaEntities ctx = null)
            {
                var val = Config.GetConfigValue("SYS_SRV_AUTHORISED_CLOUD", ctx).ToLower();

                if (val == "true")
                    return true;
                if (val == "false")
                    return false;
                throw new Exception("Could not cast AuthorisedCloud() to Boolean - config value must be 'True' or 'False'");
            }

            static public void UpdateAuthorisedCloud(bool AuthorisedCloud, PelviriaEntities ctx = null)
            {
                // Bool stored lower-case through the object overload, on the caller's ctx.
                Config.SetConfigValue("SYS_SRV_AUTHORISED_CLOUD", AuthorisedCloud, ctx);
            }

            /// <summary>
            /// Same true/false parsing written as an if/else chain; other text throws.
            /// </summary>
            static public bool Hidden(PelviriaEntities ctx = null)
            {
                var val = Config.GetConfigValue("SYS_SRV_HIDDEN", ctx).ToLower();

                if (val == "true")
                    return true;
                else if (val == "false")
                    return false;
                else
                    throw new Exception("Could not cast Hidden() to Boolean - config value must be 'True' or 'False'");
            }

            static public void UpdateHidden(bool Hidden, PelviriaEntities ctx = null)
            {
                // Bool stored lower-case on the caller's ctx.
                Config.SetConfigValue("SYS_SRV_HIDDEN", Hidden, ctx);
            }

            /// <summary>
            /// Integer round trip on SYS_SRV_PUBLIC_IP_PORT, the same key UpdatePublicPort writes.
            /// </summary>
            public static int PublicIPPort
            {
                get
                {
                    var val = Config.GetConfigValue("SYS_SRV_PUBLIC_IP_PORT").ToLower();

                    try
                    {
                        return Convert.ToInt32(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast PublicIPPort() to integer - config value must be a number");
                    }
                }
                set
                {
                    Config.SetConfigValue("SYS_SRV_PUBLIC_IP_PORT", value);
                }
            }

            /// <summary>
            /// Writes the same key as the PublicIPPort setter, but on the caller's ctx.
            /// </summary>
            static public void UpdatePublicPort(int publicPort, PelviriaEntities ctx = null)
            {
                Config.SetConfigValue("SYS_SRV_PUBLIC_IP_PORT", publicPort, ctx);
            }

            /// <summary>
            /// Lower-cased on read. Dotted IPv4 text is unchanged; letters in host names or IPv6
            /// text come back in lower case.
            /// </summary>
            public static string PublicIP
            {
                get
                {
                    return Config.GetConfigValue("SYS_SRV_PUBLIC_IP").ToLower();
                }
                set
                {
                    Config.SetConfigValue("SYS_SRV_PUBLIC_IP", value);
                }
            }

            /// <summary>
            /// Writes the same key as the PublicIP setter, but on the caller's ctx and without
            /// changing case.
            /// </summary>
            static public void UpdatePublicIP(string publicIP, PelviriaEntities ctx = null)
            {
                Config.SetConfigValue("SYS_SRV_PUBLIC_IP", publicIP, ctx);
            }
            /// <summary>
            /// Stored with DateTime.ToString and read with DateTime.Parse, both in the current
            /// culture, so the round trip holds only while that culture stays the same.
            /// </summary>
            public static DateTime SubsCacheDate
            {
                get
                {
                    // Lower-casing changes AM/PM markers and month names to lower case;
                    // DateTime.Parse matches these without regard to case.
                    var val = Config.GetConfigValue("SYS_SRV_SUB_CACHE_DATE").ToLower();
                    try
                    {
                        return DateTime.Parse(val);
                    }
                    catch (InvalidCastException)
                    {
                        throw new Exception("Could not cast SubsCacheDate() to datetime - config value must be a datetime");
                    }
                }
                set
                {
                    // Stores the default string form of the date and time through the object
                    // overload's string branch.
                    Config.SetConfigValue("SYS_SRV_SUB_CACHE_DATE", value.ToString());
                }
            }

            #endregion class methods

        }
        #endregion
    }
}
