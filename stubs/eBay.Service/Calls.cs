// Stand-in for the eBay .NET SDK (eBay.Service.Call): the Trading API calls 026 makes. Each builds its
// request from its properties or arguments and posts it through ApiCall.Execute.
using System;
using System.Collections.Generic;
using System.Linq;
using eBay.Service.Core.Sdk;
using eBay.Service.Core.Soap;

namespace eBay.Service.Call
{
    public class GeteBayOfficialTimeCall : ApiCall<AbstractResponseType>
    {
        public GeteBayOfficialTimeCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "GeteBayOfficialTime";
        protected override IEnumerable<object> RequestContent() { yield break; }

        public DateTime GeteBayOfficialTime()
        {
            Execute();
            return ApiResponse.Timestamp;
        }
    }

    public class GetCategoriesCall : ApiCall<GetCategoriesResponseType>
    {
        public GetCategoriesCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "GetCategories";

        /// <summary>0 (not set) sends no limit.</summary>
        public int LevelLimit { get; set; }
        public StringCollection CategoryParent { get; set; }

        protected override IEnumerable<object> RequestContent()
        {
            foreach (var parent in CategoryParent ?? new StringCollection())
                yield return Element("CategoryParent", parent);
            if (LevelLimit > 0)
                yield return Element("LevelLimit", LevelLimit);
        }

        public CategoryTypeCollection GetCategories()
        {
            Execute();
            return ApiResponse.CategoryArray;
        }

        public string GetCategoriesVersion()
        {
            Execute();
            return ApiResponse.CategoryVersion;
        }
    }

    public class GeteBayDetailsCall : ApiCall<GeteBayDetailsResponseType>
    {
        private DetailNameCodeTypeCollection detailNames = new DetailNameCodeTypeCollection();
        public GeteBayDetailsCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "GeteBayDetails";
        protected override IEnumerable<object> RequestContent() => detailNames.Select(d => Element("DetailName", d.ToString()));

        public void GeteBayDetails(DetailNameCodeTypeCollection detailNames)
        {
            this.detailNames = detailNames;
            Execute();
        }
    }

    public class GetItemCall : ApiCall<GetItemResponseType>
    {
        private string itemId, sku;
        public GetItemCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "GetItem";

        protected override IEnumerable<object> RequestContent()
        {
            if (itemId != null) yield return Element("ItemID", itemId);
            if (sku != null) yield return Element("SKU", sku);
        }

        /// <summary>The item is found by itemId or sku; the other arguments only slim the response and are sent when given.</summary>
        public ItemType GetItem(string itemId, bool variations, bool shippingCosts, bool listingSubtype2, bool sellerInventoryId,
            string sku, string seLAttribution, string attributes, string dispatch, bool nestableVariations)
        {
            // Only itemId and sku reach the request in this stub. The eight other arguments are
            // ignored, unlike the SDK's GetItemCall, which puts each one it is given into the
            // request.
            this.itemId = itemId;
            this.sku = sku;
            Execute();
            return ApiResponse.Item;
        }
    }

    public class GetMyeBaySellingCall : ApiCall<GetMyeBaySellingResponseType>
    {
        public GetMyeBaySellingCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "GetMyeBaySelling";

        public ItemListCustomizationType ActiveList { get; set; }
        public PaginatedItemArrayType ActiveListReturn => ApiResponse?.ActiveList;

        protected override IEnumerable<object> RequestContent()
        {
            if (ActiveList != null) yield return TradingApi.ToXml("ActiveList", ActiveList);
        }
    }

    /// <summary>The three item calls send one Item.</summary>
    public abstract class ItemCall : ApiCall<AbstractResponseType>
    {
        protected ItemType Item;
        protected ItemCall(ApiContext apiContext) : base(apiContext) { }
        protected override IEnumerable<object> RequestContent() { yield return TradingApi.ToXml("Item", Item); }
    }

    public class AddFixedPriceItemCall : ItemCall
    {
        public AddFixedPriceItemCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "AddFixedPriceItem";
        public void AddFixedPriceItem(ItemType item) { Item = item; Execute(); }
    }

    public class VerifyAddItemCall : ItemCall
    {
        public VerifyAddItemCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "VerifyAddItem";
        public void VerifyAddItem(ItemType item) { Item = item; Execute(); }
    }

    public class ReviseFixedPriceItemCall : ItemCall
    {
        private StringCollection deletedFields;
        public ReviseFixedPriceItemCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "ReviseFixedPriceItem";

        protected override IEnumerable<object> RequestContent() =>
            base.RequestContent().Concat((deletedFields ?? new StringCollection()).Select(f => Element("DeletedField", f)));

        public void ReviseFixedPriceItem(ItemType item, StringCollection deletedFields)
        {
            Item = item;
            this.deletedFields = deletedFields;
            Execute();
        }
    }

    public class ReviseInventoryStatusCall : ApiCall<AbstractResponseType>
    {
        private InventoryStatusTypeCollection statuses = new InventoryStatusTypeCollection();
        public ReviseInventoryStatusCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "ReviseInventoryStatus";
        protected override IEnumerable<object> RequestContent() => statuses.Select(s => TradingApi.ToXml("InventoryStatus", s));

        public void ReviseInventoryStatus(InventoryStatusTypeCollection statuses)
        {
            this.statuses = statuses;
            Execute();
        }
    }

    public class EndFixedPriceItemCall : ApiCall<AbstractResponseType>
    {
        public EndFixedPriceItemCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "EndFixedPriceItem";

        public string SKU { get; set; }
        public EndReasonCodeType EndingReason { get; set; }

        /// <summary>
        /// Both elements are always sent here, so a null SKU becomes an empty SKU element, and no
        /// ItemID can be given. The SDK leaves unset fields out of the request.
        /// </summary>
        protected override IEnumerable<object> RequestContent()
        {
            yield return Element("EndingReason", EndingReason.ToString());
            yield return Element("SKU", SKU);
        }
    }

    public class GetSessionIDCall : ApiCall<GetSessionIDResponseType>
    {
        public GetSessionIDCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "GetSessionID";

        public string RuName { get; set; }
        protected override IEnumerable<object> RequestContent() { yield return Element("RuName", RuName); }

        public string GetSessionID()
        {
            Execute();
            return ApiResponse.SessionID;
        }
    }

    public class FetchTokenCall : ApiCall<FetchTokenResponseType>
    {
        private string sessionId;
        public FetchTokenCall(ApiContext apiContext) : base(apiContext) { }
        protected override string CallName => "FetchToken";
        protected override IEnumerable<object> RequestContent() { yield return Element("SessionID", sessionId); }

        public string FetchToken(string sessionId)
        {
            this.sessionId = sessionId;
            Execute();
            return ApiResponse.eBayAuthToken;
        }
    }
}
