// Stand-in for the eBay .NET SDK (eBay.Service.Core.Soap): the Trading API's data types, collections and
// code lists that the callers in 026 and 005 read or fill. Element names are the property names; the
// XML namespace is set by the serializer (see TradingApi).
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace eBay.Service.Core.Soap
{
    /// <summary>The value is the site id sent in the X-EBAY-API-SITEID header.</summary>
    public enum SiteCodeType { UK = 3 }
    /// <summary>
    /// These code lists hold only the members shown, fewer than the SDK's, which also have
    /// CustomCode. A response carrying any other value makes XmlSerializer throw while
    /// deserialising.
    /// </summary>
    public enum AckCodeType { Success, Failure, Warning, PartialFailure }
    public enum SeverityCodeType { Error, Warning }
    public enum DetailLevelCodeType { ReturnAll, ReturnSummary }
    public enum DetailNameCodeType { CountryDetails, ProductDetails, ShippingLocationDetails, ShippingServiceDetails }
    public enum ListingStatusCodeType { Active, Ended, Completed }
    public enum EndReasonCodeType { NotAvailable }
    public enum PictureSetCodeType { Supersize }
    public enum PhotoDisplayCodeType { SuperSize }

    public class StringCollection : List<string>
    {
        public StringCollection() { }
        public StringCollection(IEnumerable<string> items) : base(items) { }
    }
    public class DetailLevelCodeTypeCollection : List<DetailLevelCodeType>
    {
        public DetailLevelCodeTypeCollection() { }
        public DetailLevelCodeTypeCollection(IEnumerable<DetailLevelCodeType> items) : base(items) { }
    }
    public class DetailNameCodeTypeCollection : List<DetailNameCodeType> { }
    public class ErrorTypeCollection : List<ErrorType> { }
    public class CategoryTypeCollection : List<CategoryType> { }
    public class CountryDetailsTypeCollection : List<CountryDetailsType> { }
    public class ShippingServiceDetailsTypeCollection : List<ShippingServiceDetailsType> { }
    public class InventoryStatusTypeCollection : List<InventoryStatusType> { }
    public class ItemTypeCollection : List<ItemType> { }

    public class ErrorType
    {
        public string ShortMessage { get; set; }
        public string ErrorCode { get; set; }
        public SeverityCodeType SeverityCode { get; set; }
    }

    public class AbstractResponseType
    {
        public DateTime Timestamp { get; set; }
        public AckCodeType Ack { get; set; }
        [XmlElement("Errors")]
        public ErrorTypeCollection Errors { get; set; } = new ErrorTypeCollection();
    }

    public class CategoryType
    {
        public string CategoryID { get; set; }
        public int CategoryLevel { get; set; }
        public string CategoryName { get; set; }
        [XmlElement("CategoryParentID")]
        public StringCollection CategoryParentID { get; set; } = new StringCollection();
    }

    public class CountryDetailsType
    {
        public string Country { get; set; }
        public string Description { get; set; }
    }

    public class ShippingServiceDetailsType
    {
        public string Description { get; set; }
        public bool InternationalService { get; set; }
        [XmlIgnore] public bool InternationalServiceSpecified { get; set; }
        public string ShippingService { get; set; }
        public int ShippingServiceID { get; set; }
        public int ShippingTimeMax { get; set; }
        [XmlIgnore] public bool ShippingTimeMaxSpecified { get; set; }
        public int ShippingTimeMin { get; set; }
        [XmlIgnore] public bool ShippingTimeMinSpecified { get; set; }
        public bool ValidForSellingFlow { get; set; }
        public string ShippingCategory { get; set; }
        public int MappedToShippingServiceID { get; set; }
    }

    public class ProductDetailsType
    {
        public string ProductIdentifierUnavailableText { get; set; }
    }

    public class SellingStatusType
    {
        public ListingStatusCodeType ListingStatus { get; set; }
    }

    /// <summary>
    /// Only SKU, Quantity and SellingStatus exist here, unlike the SDK's ItemType with its many
    /// fields. XmlSerializer drops any other element of a GetItem or GetMyeBaySelling response, and
    /// an item sent by the item calls carries only these three.
    /// </summary>
    public class ItemType
    {
        private int quantity;
        public string SKU { get; set; }
        /// <summary>Sent only once set (or read from a response).</summary>
        public int Quantity { get => quantity; set { quantity = value; QuantitySpecified = true; } }
        [XmlIgnore] public bool QuantitySpecified { get; set; }
        public SellingStatusType SellingStatus { get; set; }
    }

    public class InventoryStatusType
    {
        public string SKU { get; set; }
        public int Quantity { get; set; }
    }

    public class PaginationType
    {
        public int EntriesPerPage { get; set; }
        public int PageNumber { get; set; }
    }

    public class ItemListCustomizationType
    {
        public bool Include { get; set; }
        public PaginationType Pagination { get; set; }
    }

    public class PaginationResultType
    {
        public int TotalNumberOfPages { get; set; }
    }

    public class PaginatedItemArrayType
    {
        [XmlArrayItem("Item")]
        public ItemTypeCollection ItemArray { get; set; } = new ItemTypeCollection();
        public PaginationResultType PaginationResult { get; set; }
    }

    /// <summary>Filled in by 026 but not sent: the upload call takes the display size as its argument.</summary>
    public class UploadSiteHostedPicturesRequestType
    {
        public string PictureName { get; set; }
        public PictureSetCodeType PictureSet { get; set; }
        public bool PictureSetSpecified { get; set; }
    }

    public class GetCategoriesResponseType : AbstractResponseType
    {
        [XmlArrayItem("Category")]
        public CategoryTypeCollection CategoryArray { get; set; } = new CategoryTypeCollection();
        public string CategoryVersion { get; set; }
    }

    /// <summary>
    /// ShippingLocationDetails can be asked for through DetailNameCodeType, but this stub has no
    /// property for it. Those elements of the response are dropped, while the SDK's response type
    /// keeps them.
    /// </summary>
    public class GeteBayDetailsResponseType : AbstractResponseType
    {
        [XmlElement("CountryDetails")]
        public CountryDetailsTypeCollection CountryDetails { get; set; } = new CountryDetailsTypeCollection();
        [XmlElement("ShippingServiceDetails")]
        public ShippingServiceDetailsTypeCollection ShippingServiceDetails { get; set; } = new ShippingServiceDetailsTypeCollection();
        public ProductDetailsType ProductDetails { get; set; }
    }

    public class GetItemResponseType : AbstractResponseType
    {
        public ItemType Item { get; set; }
    }

    public class GetMyeBaySellingResponseType : AbstractResponseType
    {
        public PaginatedItemArrayType ActiveList { get; set; }
    }

    public class GetSessionIDResponseType : AbstractResponseType
    {
        public string SessionID { get; set; }
    }

    public class FetchTokenResponseType : AbstractResponseType
    {
        public string eBayAuthToken { get; set; }
    }
}
