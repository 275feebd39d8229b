/*
 * Reads and writes settings, each stored as a string under a mnemonic key, and exposes them as
 * typed properties. Every getter calls GetConfigValue. When ServerGuid is set, that method tries
 * the per-server registry settings first, then falls back to the Config table through the shared
 * context Ctx. Every setter calls SetConfigValue, which finds or creates the Config row and saves
 * at once. StringToBool and StringToNullableInt turn the stored text back into values, with empty
 * text read as false, null or 0. Per-user values live in a separate UserSettings table, looked up
 * by user id and setting name.
 */
using System;
using System.Data.Services.Client;
using System.Linq;
using System.Linq.Expressions;
using Pelviria.Installation;
using static Pelviria.Shared.Feedback;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;

namespace IXTETOR.DAL
{
    public class ConfigDynamic : DalBase, IConfigDynamic
    {
        /// <summary>
        ///     Indicates whether the settings in this class should come from the database
        ///     or the Win Registry.
        /// </summary>
        public string ServerGuid { get; set; }

        /// <summary>
        ///     Generic implementation for all configuration values. This will return a a raw string value from IXTETOR's
        ///     CONFIG database table, converted to a string for convenience.
        /// </summary>
        /// <param name="mnemonic">The key for the value to get. {Mnemonic IS UNIQUE}</param>
        /// <returns>The requested config value as a string</returns>
        public string GetConfigValue(string mnemonic)
        {
            // A blank ServerGuid skips the registry entirely. If the registry returns null, the
            // code also falls through to the database, so a key found in neither place ends up as
            // an empty string.
            if (!string.IsNullOrWhiteSpace(ServerGuid))
                try
                {
                    // A new ComputerSettings object is built for each lookup and is not kept on
                    // this class.
                    var registrySettings = new ComputerSettings(ServerGuid, false).Get(mnemonic);
                    if (registrySettings != null) return registrySettings;
                }
                catch (Exception ex)
                {
                    // A registry failure is rethrown with the mnemonic in its message, so the
                    // caller can see which key failed. The database is not tried in that case.
                    throw new Exception("Could not load registry config value " + mnemonic + " - " + ex.Message);
                }

            try
            {
                // Mnemonic is treated as unique, so FirstOrDefault yields the single matching row
                // or null.
                var c = Ctx.Config.Where(x => x.Mnemonic == mnemonic).FirstOrDefault();
                // An unset key and a key stored empty both come back as an empty string. The
                // converters below read that as false, null or 0.
                return c == null
                    ? string.Empty
                    : // If no rows exist with this key (never been set in the database yet) then return EMPTY
                    c.Value;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Runs the relative service operation License_GetFeedbackSource and casts its integer
        /// result to Sources. SingleOrDefault gives 0 when nothing comes back and throws when more
        /// than one value comes back. The enum cast does not check that the number is a defined
        /// member.
        /// </summary>
        public Sources ServerLicenseStatus()
        {
            try
            {
                // The Uri is relative, so it is resolved against the data context's service root.
                return (Sources) Ctx.Execute<int>(new Uri("License_GetFeedbackSource", UriKind.Relative))
                    .SingleOrDefault();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        #region public properties

        /// <summary>
        /// Both this property and ProductInfoImageResizeBGColour below read and write the
        /// PRODUCT_INFO_IMAGE_RESIZE_BG_COLOUR row. For an empty value, this one returns null and
        /// the other returns 0.
        /// </summary>
        public int? ProductsInfoImageResizeBGColour
        {
            get => StringToNullableInt(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_BG_COLOUR"));
            // The int? is boxed on its way to SetConfigValue. A null value takes the null branch
            // and stores an empty string, while 255 takes the int branch and stores "255".
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_BG_COLOUR", value);
        }

        public string ProductInfoLocalCss
        {
            get => GetConfigValue("PRODUCT_INFO_LOCAL_CSS");
            set => SetConfigValue("PRODUCT_INFO_LOCAL_CSS", value);
        }


        /// <summary>
        /// Every bool setting follows this pattern. The getter throws unless the stored text is
        /// true, false or empty, in any letter case. The setter passes value.ToString(), so the row
        /// holds "True" or "False" through SetConfigValue's string branch, not its lowercase bool
        /// branch. StringToBool still reads both forms back.
        /// </summary>
        public bool ProductAssembliesEnabled
        {
            get => StringToBool(GetConfigValue("ASSY_BOM_ENABLED"));
            set => SetConfigValue("ASSY_BOM_ENABLED", value.ToString());
        }


        public bool ProductAssembliesVersionsUseSameSellPrice
        {
            get => StringToBool(GetConfigValue("ASSY_VERSIONS_USE_SAME_SELL_PRICE"));
            set => SetConfigValue("ASSY_VERSIONS_USE_SAME_SELL_PRICE", value.ToString());
        }


        public bool ProductCostPriceChangesMargin
        {
            get => StringToBool(GetConfigValue("PRODUCT_EDITOR_COST_PRICE_CHANGES_MARGIN"));
            set => SetConfigValue("PRODUCT_EDITOR_COST_PRICE_CHANGES_MARGIN", value.ToString());
        }


        public StockControlModes StockControlMode
        {
            get
            {
                // ToLower makes the match case-insensitive, so a stored "Semi-Automatic" selects
                // SemiAutomatic.
                var mode = GetConfigValue("STOCK_ALLOCATION_MODE").ToLower();

                try
                {
                    // Convert the string to an enum.
                    switch (mode)
                    {
                        case "manual":
                            return StockControlModes.Manual;
                        case "semi-automatic":
                            return StockControlModes.SemiAutomatic;
                        case "automatic":
                            return StockControlModes.Automatic;
                    }
                }
                catch (InvalidCastException)
                {
                    throw new Exception("Could not cast StockControlMode() - config value must be a StockControlMode");
                }

                // An empty, missing or unrecognised value gives Manual instead of failing.
                return StockControlModes.Manual;
            }
            set
            {
                // Each mode is written as the lowercase word the getter matches, so reading back
                // after a write returns the same mode. A value outside the three named members
                // matches no case and writes nothing.
                switch (value)
                {
                    case StockControlModes.Manual:
                        SetConfigValue("STOCK_ALLOCATION_MODE", "manual");
                        break;
                    case StockControlModes.SemiAutomatic:
                        SetConfigValue("STOCK_ALLOCATION_MODE", "semi-automatic");
                        break;
                    case StockControlModes.Automatic:
                        SetConfigValue("STOCK_ALLOCATION_MODE", "automatic");
                        break;
                }
            }
        }


        public bool ProductInfoHtmlUseInlineStyles
        {
            get => StringToBool(GetConfigValue("PRODUCT_INFO_USE_INLINE_HTML_STYLES"));
            set => SetConfigValue("PRODUCT_INFO_USE_INLINE_HTML_STYLES", value.ToString());
        }


        public bool ProductInfoResizeImages
        {
            get => StringToBool(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE"));
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE", value.ToString());
        }


        public bool
            ProductInfoImageResizeMakeSquare
        {
            get => StringToBool(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_MAKE_SQUARE"));
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_MAKE_SQUARE", value.ToString());
        }


        public int
            ProductInfoImageResizeBorderPadding
        {
            // GetValueOrDefault turns an empty value into 0, so an unset padding and an explicit 0
            // read the same. Text that is not a whole number makes Convert.ToInt32 throw.
            get =>
                StringToNullableInt(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_BORDER_PADDING")).GetValueOrDefault();
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_BORDER_PADDING", value.ToString());
        }


        public int
            ProductInfoImageResizeBGColour
        {
            // This reads the same row as ProductsInfoImageResizeBGColour, but here an empty value
            // becomes 0 instead of null.
            get => StringToNullableInt(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_BG_COLOUR")).GetValueOrDefault();
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_BG_COLOUR", value.ToString());
        }


        public int
            ProductInfoImageResizeSquareSize
        {
            get =>
                StringToNullableInt(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_SQUARE_SIZE")).GetValueOrDefault();
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_SQUARE_SIZE", value.ToString());
        }


        public bool ProductInfoImageResizeWidth
        {
            get => StringToBool(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_WIDTH"));
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_WIDTH", value.ToString());
        }


        public int
            ProductInfoImageResizeWidthSize
        {
            get => StringToNullableInt(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_WIDTH_SIZE")).GetValueOrDefault();
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_WIDTH_SIZE", value.ToString());
        }


        public bool
            ProductInfoImageResizeHeight
        {
            get => StringToBool(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_HEIGHT"));
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_HEIGHT", value.ToString());
        }


        public int
            ProductInfoImageResizeHeightSize
        {
            get =>
                StringToNullableInt(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_HEIGHT_SIZE")).GetValueOrDefault();
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_HEIGHT_SIZE", value.ToString());
        }


        public int
            ProductInfoImageResizeJpgCompression
        {
            // The same empty-to-0 rule as the other int sizes applies here.
            get =>
                StringToNullableInt(GetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_JPG_COMPRESSION"))
                    .GetValueOrDefault();
            set => SetConfigValue("PRODUCT_INFO_IMAGE_RESIZE_JPG_COMPRESSION", value.ToString());
        }

        #endregion

        #region protected functions

        /// <summary>
        /// Null or empty text becomes null. Any other text must parse as an Int32: "12" gives 12,
        /// "abc" throws a FormatException and "9999999999" throws an OverflowException.
        /// </summary>
        protected int? StringToNullableInt(string value)
        {
            if (string.IsNullOrEmpty(value)) return null;
            return Convert.ToInt32(value);
        }


        /// <summary>
        /// The match is case-insensitive. Null or an empty string gives false. A key with no row
        /// reads as empty.
        /// </summary>
        protected bool StringToBool(string value)
        {
            // The null-conditional call keeps null as null, so it reaches the null case instead of
            // failing on ToLower.
            switch (value?.ToLower())
            {
                case "true":
                    return true;
                case "false":
                case null:
                case "":
                    return false;
                // Any other text, such as "1" or "yes", reaches this branch and throws.
                default:
                    throw new Exception("StringToBool() - value must be 'True' or 'False'");
            }
        }

        #endregion

        #region user settings

        /// <summary>
        /// Inserts or updates the single row for this userId and settingName and saves it at once.
        /// The JSON text is stored unchanged, so the caller serialises and deserialises it.
        /// </summary>
        public void SaveUserSetting(int userId, string settingName, string serialisedJsonValue)
        {
            try
            {
                // With this flag set, a query the service answers with "not found" gives no rows
                // instead of throwing, so a setting not yet saved reaches the insert branch. The
                // flag stays set on the shared context after this call.
                Ctx.IgnoreResourceNotFoundException = true;

                EnableChangeTracking();

                var setting = Ctx.UserSettings.Where(x => x.UserId == userId && x.PropertyName == settingName)
                    .FirstOrDefault();
                if (setting == null)
                {
                    var user = Ctx.Users.Where(x => x.UserId == userId).FirstOrDefault();

                    setting = new UserSetting
                    {
                        UserId = userId,
                        PropertyName = settingName,
                        Value = serialisedJsonValue
                    };

                    Ctx.AddToUserSettings(setting);
                }
                else
                {
                    setting.Value = serialisedJsonValue;
                    // UpdateObject marks the loaded entity as modified, so SaveChanges sends the
                    // new value.
                    Ctx.UpdateObject(setting);
                }

                // This one SaveChanges sends either the insert or the update.
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the stored text, or null when the user has no row for that name. Unlike
        /// GetConfigValue, it does not substitute an empty string.
        /// </summary>
        public string LoadUserSetting(int userId, string settingName)
        {
            try
            {
                Ctx.IgnoreResourceNotFoundException = true;
                // Both null-conditional steps let a missing row come back as null instead of
                // throwing.
                var value = Ctx.UserSettings.Where(x => x.UserId == userId && x.PropertyName == settingName)
                    ?.FirstOrDefault()?.Value;
                return value;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        #endregion

        #region Finance

        /// <summary>
        /// Nullable int settings store an empty string for null and read it back as null.
        /// </summary>
        public int? TaxVatScheme
        {
            get => StringToNullableInt(GetConfigValue("FINANCE_VAT_DEFAULT_SCHEME"));
            set => SetConfigValue("FINANCE_VAT_DEFAULT_SCHEME", value);
        }

        public string HmrcAuthToken
        {
            get => GetConfigValue("FINANCE_HMRC_AUTH_TOKEN");
            set => SetConfigValue("FINANCE_HMRC_AUTH_TOKEN", value);
        }

        public string HmrcRefreshToken
        {
            get => GetConfigValue("FINANCE_HMRC_REFRESH_TOKEN");
            set => SetConfigValue("FINANCE_HMRC_REFRESH_TOKEN", value);
        }

        public string VatRegNo
        {
            get => GetConfigValue("FINANCE_HMRC_VAT_REG_NO");
            set => SetConfigValue("FINANCE_HMRC_VAT_REG_NO", value);
        }

        public string DefaultVatRate


        {
            get => GetConfigValue("FINANCE_HMRC_VAT_REG_NO");
            set => SetConfigValue("FINANCE_HMRC_VAT_REG_NO", value);
        }

        public int? FinanceReconciliationInterestDefaultOrderTypeId
        {
            get => StringToNullableInt(GetConfigValue("FINANCE_REC_DEFAULT_INTEREST_ORDER_TYPE_ID"));

            set =>
                SetConfigValue("FINANCE_REC_DEFAULT_INTEREST_ORDER_TYPE_ID", value);
        }

        public int? FinanceReconciliationBankFeesDefaultPurchaseTypeId
        {
            get => StringToNullableInt(GetConfigValue("FINANCE_REC_DEFAULT_BANK_FEES_PURCHASE_TYPE_ID"));

            set =>
                SetConfigValue("FINANCE_REC_DEFAULT_BANK_FEES_PURCHASE_TYPE_ID", value);
        }

        /// <summary>
        /// As with the other bool settings, an unset key reads as false until the row is first
        /// written.
        /// </summary>
        public bool CreditCheckingEnabled
        {
            get => StringToBool(GetConfigValue("FINANCE_CREDIT_CONTROL_ENABLED"));
            set => SetConfigValue("FINANCE_CREDIT_CONTROL_ENABLED", value.ToString());
        }

        /// <summary>
        /// These action ids are held as text. An empty value reads as null, and a non-numeric value
        /// throws when read.
        /// </summary>
        public int? FinanceCreditCheckNoCreditActionId
        {
            get => StringToNullableInt(GetConfigValue("FINANCE_CREDIT_NO_CREDIT_ACTION_ID"));
            set => SetConfigValue("FINANCE_CREDIT_NO_CREDIT_ACTION_ID", value);
        }

        public int? FinanceCreditCheckInsufficientCreditActionId
        {
            get => StringToNullableInt(GetConfigValue("FINANCE_CREDIT_INSUFFICIENT_CREDIT_ACTION_ID"));
            set => SetConfigValue("FINANCE_CREDIT_INSUFFICIENT_CREDIT_ACTION_ID", value);
        }

        public int? FinanceCreditCheckOverduePaymentActionId
        {
            get => StringToNullableInt(GetConfigValue("FINANCE_CREDIT_OVERDUE_CREDIT_ACTION_ID"));
            set => SetConfigValue("FINANCE_CREDIT_OVERDUE_CREDIT_ACTION_ID", value);
        }

        public int? FinanceCreditCheckOnStopActionId
        {
            get => StringToNullableInt(GetConfigValue("FINANCE_CREDIT_ON_STOP_CREDIT_ACTION_ID"));
            set => SetConfigValue("FINANCE_CREDIT_ON_STOP_CREDIT_ACTION_ID", value);
        }

        /// <summary>
        /// Each overridable flag is its own row, read and written separately from the matching
        /// action id.
        /// </summary>
        public bool FinanceCreditCheckNoCreditActionOverridable
        {
            get => StringToBool(GetConfigValue("FINANCE_CREDIT_NO_CREDIT_ACTION_OVERRIDABLE"));
            set => SetConfigValue("FINANCE_CREDIT_NO_CREDIT_ACTION_OVERRIDABLE", value.ToString());
        }

        public bool FinanceCreditCheckInsufficientCreditActionOverridable
        {
            get => StringToBool(GetConfigValue("FINANCE_CREDIT_INSUFFICIENT_ACTION_OVERRIDABLE"));
            set => SetConfigValue("FINANCE_CREDIT_INSUFFICIENT_ACTION_OVERRIDABLE", value.ToString());
        }

        public bool FinanceCreditCheckOverduePaymentOverridable
        {
            get => StringToBool(GetConfigValue("FINANCE_CREDIT_OVERDUE_CREDIT_ACTION_OVERRIDABLE"));
            set => SetConfigValue("FINANCE_CREDIT_OVERDUE_CREDIT_ACTION_OVERRIDABLE", value.ToString());
        }

        public bool FinanceCreditCheckOnStopOverridable
        {
            get => StringToBool(GetConfigValue("FINANCE_CREDIT_ON_STOP_CREDIT_ACTION_OVERRIDABLE"));
            set => SetConfigValue("FINANCE_CREDIT_ON_STOP_CREDIT_ACTION_OVERRIDABLE", value.ToString());
        }

        public bool FinanceLoyaltyPointsEnabled
        {
            get => StringToBool(GetConfigValue("DISCOUNT_LOYALTY_POINTS_ENABLED"));
            set => SetConfigValue("DISCOUNT_LOYALTY_POINTS_ENABLED", value.ToString());
        }

        public bool FinanceIsVatRegistered
        {
            get => StringToBool(GetConfigValue("IS_VAT_REGISTERED"));
            set => SetConfigValue("IS_VAT_REGISTERED", value.ToString());
        }

        public bool PurchasingIsAutoPurchaseEnabled
        {
            get => StringToBool(GetConfigValue("PURCHASE_ENABLE_AUTO_PURCHASE"));
            set => SetConfigValue("PURCHASE_ENABLE_AUTO_PURCHASE", value.ToString());
        }

        public bool ProductAssembliesUseAutoCostPrice
        {
            get => StringToBool(GetConfigValue("ASSY_AUTO_CALC_COST_PRICE"));
            set => SetConfigValue("ASSY_AUTO_CALC_COST_PRICE", value.ToString());
        }

        #endregion


        /// <summary>
        /// Writes one value and saves at once. A bool is stored as lowercase "true"/"false". An
        /// int, string or decimal is stored through ToString. Null or DBNull becomes an empty
        /// string, which reads back as null or 0. Any other type throws. A key with no row yet gets
        /// a new row.
        /// </summary>
        private void SetConfigValue(string Mnemonic, object Value)
        {
            EnableChangeTracking();

            // The row is looked up again on every write, not cached, so the value sent is always
            // written to the current row for this mnemonic.
            var c = Ctx.Config.Where(x => x.Mnemonic == Mnemonic).FirstOrDefault();
            // A missing key is added as a new Config row with only Mnemonic set. The value is
            // filled in below, and both go out in the same SaveChanges.
            if (c == null)
                Ctx.AddToConfig(c = new db.Config { Mnemonic = Mnemonic });

            // Because the int? properties box their value, a non-null int? lands in the int branch
            // and a null one in the null branch. A long, double or enum value reaches the final
            // throw.
            if ((Value is bool))
                c.Value = (bool)Value ? "true" : "false";
            else if (Value is int)
                c.Value = Value.ToString();
            else if (Value is string)
                c.Value = Value.ToString();
            else if (Value is decimal)
                c.Value = Value.ToString();
            else if (Value is DBNull || Value == null)
                c.Value = string.Empty;
            else
                throw new Exception("Unsupported type conversion! Please implement!");

            Ctx.UpdateObject(c);
            // The save runs on every call, so setting several properties in a row costs one save
            // each.
            Ctx.SaveChanges();
        }

        /// <summary>
        /// Only the lowercase names are stored, never these numbers, so renumbering the members
        /// does not change stored data.
        /// </summary>
        public enum StockControlModes
        {
            Manual = 1,
            SemiAutomatic = 2,
            Automatic = 3
        }
    }
}
