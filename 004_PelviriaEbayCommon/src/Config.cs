using System;
using System.Linq;

namespace Pelviria.Ebay.Common
{
    /// <summary>
    /// Holds only the key names used to look settings up, never the setting values themselves, so
    /// renaming a string changes which stored entry is found while the field name stays the same.
    /// </summary>
    public static class Config
    {
        #region EBAY APPLICATION CONFIGS
            /// <summary>
            /// API Token - Your app's token for EBAY's sandbox server
            /// </summary>
            public static readonly string ApiToken = "API_TOKEN";

            /// <summary>
            /// EBAY Server Url - E.g https://api.ebay.com/ws/api.dll (For Production Environment)
            /// </summary>
            public static readonly string EbayServerUrl = "EBAY_SERVER_URL";

            /// <summary>
            /// EBAY Picture Server Url - https://api.ebay.com/wsapi (For Production Environment)
            /// </summary>
            public static readonly string EbayPictureServerUrl = "EBAY_PICTURE_SERVER_URL";

            /// <summary>
            /// Email notification list
            /// </summary>
            public static readonly string EmailNotificationList = "EMAIL_NOTIFICATION_LIST";

            /// <summary>
            /// The applications default ebay categoryId
            /// </summary>
            public static readonly string EbayCategoryId = "DEFAULT_EBAY_CATEGORY_ID";

            /// <summary>
            /// Shipping options manufacturer id, cost & free shipping.
            /// </summary>
            public static readonly string ShippingOptions = "SHIPPING_OPTIONS";

            /// <summary>
            /// Argos Click and Collect
            /// </summary>
            public static readonly string ArgosClickAndCollect = "ARGOS_CLICK_COLLECT";

            /// <summary>
            /// Collect in person only
            /// </summary>
            public static readonly string CollectInPersonOnly = "COLLECT_IN_PERSON";

            /// <summary>
            /// Gets whether to use ebay shipping tables.
            /// </summary>
            public static readonly string UseShippingRateTables = "USE_SHIPPING_RATE_TABLES";

            /// <summary>
            /// Gets whether to offer local collection
            /// </summary>
            public static readonly string OfferLocalCollection = "OFFER_LOCAL_COLLECTION";

            /// <summary>
            /// Gets the local collection cost.
            /// </summary>
            public static readonly string LocalCollectionCost = "LOCAL_COLLECTION_COST";

            /// <summary>
            /// Use global ebay shipping.
            /// </summary>
            public static readonly string UseGlobalShipping = "USE_GLOBAL_SHIPPING";

            /// <summary>
            /// Gets handling time in days.
            /// </summary>
            public static readonly string DispatchTimeDays = "DISPATCH_TIME_DAYS";

            /// <summary>
            /// Gets whether to accept paypal
            /// </summary>
            public static readonly string AcceptPayPal = "ACCEPT_PAYPAL";

            /// <summary>
            /// Gets whether immediate payment is required from new buyers
            /// </summary>
            public static readonly string RequireImmediatePayment = "REQUIRE_IMMEDIATE_PAYMENT";

            /// <summary>
            /// Gets paypal email address.
            /// </summary>
            public static readonly string PayPalEmailAddress = "PAYPAL_EMAIL_ADDRESS";

            /// <summary>
            /// Gets whether postal order or draft is accepted.
            /// </summary>
            public static readonly string AcceptPostalOrderDraft = "ACCEPT_POSTAL_ORDER_DRAFT";

            /// <summary>
            /// Gets whether cheque is accepted.
            /// </summary>
            public static readonly string AcceptCheque = "ACCEPT_CHEQUE";

            /// <summary>
            /// Gets whether debit or credit card is accepted.
            /// </summary>
            public static readonly string AcceptCard = "ACCEPT_CARD";

            /// <summary>
            /// Gets whether payment is accepted on collection.
            /// </summary>
            public static readonly string AcceptPaymentOnCollection = "ACCEPT_PAYMENT_ON_COLLECTION";

            /// <summary>
            /// Gets whether ebay addidtional payment options are accepted.
            /// </summary>
            public static readonly string AcceptOther = "ACCEPT__OTHER";
        
            /// <summary>
            /// Gets whether escrow is accepted.
            /// </summary>
            public static readonly string AcceptEscrow = "ACCEPT__ESCROW";

            /// <summary>
            /// Gets payment instructions.
            /// </summary>
            public static readonly string PaymentInstructions = "PAYMENT_INSTRUCTIONS";
        
            /// <summary>
            /// Gets listing duration.
            /// </summary>
            public static readonly string ListingDuration = "LISTING_DURATION";

            /// <summary>
            /// Gets whether returns are accepted.
            /// </summary>
            public static readonly string ReturnsAccepted = "RETURNS_ACCEPTED";

            /// <summary>
            /// Gets number of return days.
            /// </summary>
            public static readonly string ReturnDays = "RETURN_DAYS";

            /// <summary>
            /// Gets whether buyer pays return postage.
            /// </summary>
            public static readonly string BuyerPaysReturnPostage ="BUYER_PAYS_RETURN_POSTAGE";

            /// <summary>
            /// Gets return instructions.
            /// </summary>
            public static readonly string ReturnInstructions = "RETURN_INSTRUCTIONS";

            /// <summary>
            /// Gets item country code.
            /// </summary>
            public static readonly string ItemCountryCode = "ITEM_COUNTRY_CODE";

            /// <summary>
            /// Gets item postcode.
            /// </summary>
            public static readonly string ItemPostcode = "ITEM_POSTCODE";

            /// <summary>
            /// Gets item city & county.
            /// </summary>
            public static readonly string ItemCityCounty = "ITEM_CITY_COUNTY";

            /// <summary>
            /// Get or set the last notification id sent to ebay
            /// </summary>
            public static readonly string LastEbayChannelNotificationId = "LAST_EBAY_CHANNEL_NOTIFICATION_ID";

            #endregion

        /// <summary>
        /// The entity types
        /// </summary>
        public enum EntityTypes
        {
            /// <summary>
            /// Global is zero, the default value of the enum, so an uninitialised EntityTypes reads
            /// as Global rather than as a narrower level.
            /// </summary>
            Global = 0,
            /// <summary>
            /// Levels are spaced a thousand apart and ordered from broadest to narrowest: Global 0,
            /// Category 1000, Subcategory 2000, Product 3000. Code that compares them numerically
            /// depends on that order.
            /// </summary>
            Category = 1000,
            /// <summary>
            /// Any new level placed between two existing ones should take a value inside the gap,
            /// such as 1500 here, so the ordering by number still holds.
            /// </summary>
            Subcategory = 2000,
            /// <summary>
            /// Product has the highest value and is the narrowest level, so a new level added after
            /// it needs a value above 3000 to keep the order.
            /// </summary>
            Product = 3000,
            /// <summary>
            /// The channel's default settings: the Global level under the name the channel editor
            /// uses. Declared after Global so the value still reads (and is sent) as "Global".
            /// </summary>
            Default = Global
        }
    }

    /// <summary>
    /// One entry read for the SHIPPING_OPTIONS setting, holding an id, a cost and a free-shipping
    /// flag.
    /// </summary>
    public class ShippingOption
    {
        /// <summary>
        /// Int defaults to zero, so an entry whose id was never set reads as 0 rather than as
        /// missing.
        /// </summary>
        public int Id { get; set; }
        /// <summary>
        /// Nullable so that an absent cost stays distinct from a cost of zero; callers have to
        /// handle null before doing arithmetic with it.
        /// </summary>
        public decimal? Cost { get; set; }
        /// <summary>
        /// Nullable so that "not stated" stays distinct from false; null and a cost of zero both
        /// have to be handled on their own terms rather than read as free shipping.
        /// </summary>
        public bool? FreeShipping { get; set; }
    }
}
