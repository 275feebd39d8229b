using eBay.Service.Call;
using eBay.Service.Core.Soap;
using eBay.Service.EPS;
using IXTETOR;
using IXTETOR.db;
using Config = IXTETOR.Config;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace Pelviria.Ebay
{
    public class Ebay
    {
        public string ApiToken { get; set; }
        public string EbayServerUrl { get; set; }
        public string EbayPictureServerUrl { get; set; }
        public SiteCodeType SiteCode { get; set; }
        public string CategoriesVersion { get; set; }
        public Product Product { get; set; }
        public ProductInfo ProductInfo { get; set; }
        public eBay.Service.Core.Sdk.ApiContext ApiContext { get; set; }
        private static string ProductIdentifierUnavailableText { get; set; }

        private CategoryCache CategoryCache;
        private static List<ShippingServiceDetailsType> ShippingCache = null;
        private static readonly object ShippingcacheCreationLock = new object();

        public List<CategoryType> GetRootCategories()
        {
            List<CategoryType> catTypes = CategoryCache.GetRootCategories();

            // The cache is trusted only when it holds more than one root category. A cache with
            // zero or one entry triggers a fresh top-level download.
            if (catTypes.Count > 1) return catTypes;

            // Create our request and set any properties.
            GetCategoriesCall api = new GetCategoriesCall(ApiContext);
            api.DetailLevelList.Add(DetailLevelCodeType.ReturnAll);
            api.LevelLimit = 1;

            // Top-level categories are sorted by name before caching, so the cache keeps them in
            // name order.
            List<CategoryType> list = api.GetCategories().Cast<CategoryType>().ToList();

            CategoryCache.AddCategories(list.OrderBy(x => x.CategoryName));

            return CategoryCache.GetRootCategories();
        }

        public CategoryType GetCategory(int categoryId)
        {
            CategoryType catType = CategoryCache.GetCategory(categoryId);

            if (catType != null) return catType;

            // Create our request and set any properties.
            GetCategoriesCall api = new GetCategoriesCall(ApiContext);
            api.DetailLevelList.Add(DetailLevelCodeType.ReturnAll);
            api.LevelLimit = 1;
            api.CategoryParent = new StringCollection(new string[] { categoryId.ToString() });

            // Retrieve our response.
            CategoryType category = api.GetCategories().Cast<CategoryType>().FirstOrDefault();

            // The first request asks for one level beneath the given parent. If it yields nothing,
            // the retry drops LevelLimit and asks again without a depth limit.
            if (category == null)
            {
                api = new GetCategoriesCall(ApiContext);
                api.DetailLevelList.Add(DetailLevelCodeType.ReturnAll);
                api.CategoryParent = new StringCollection(new string[] { categoryId.ToString() });

                category = api.GetCategories().Cast<CategoryType>().FirstOrDefault();
            }

            if (category == null)
            {
                return null;
            }

            CategoryCache.AddCategory(category);

            // The result is read back from the cache, so the caller always gets the cached
            // instance rather than the raw response object.
            return CategoryCache.GetCategory(categoryId);
        }

        public List<CategoryType> GetChildCategories(int parentId)
        {
            List<CategoryType> catTypes = CategoryCache.GetChildCategories(parentId);

            // As with the roots, one or zero cached children is treated as a miss and the children
            // are fetched again.
            if (catTypes.Count > 1) return catTypes;

            CategoryType categoryParent = GetCategory(parentId);

            // Create our request and set any properties.
            GetCategoriesCall api = new GetCategoriesCall(ApiContext);
            api.DetailLevelList.Add(DetailLevelCodeType.ReturnAll);
            // The depth limit is one below the parent's level, so only its direct children come
            // back. GetCategory must succeed first, or CategoryLevel is read from null.
            api.LevelLimit = categoryParent.CategoryLevel + 1;
            api.CategoryParent = new StringCollection(new string[] { parentId.ToString() });

            // Retrieve our response.
            List<CategoryType> list = api.GetCategories().Cast<CategoryType>().ToList();
            CategoryCache.AddCategories(list.OrderBy(x => x.CategoryName));

            return CategoryCache.GetChildCategories(parentId);
        }

        public string GetCategoryVersion()
        {
            // Create our request and set any properties.
            GetCategoriesCall api = new GetCategoriesCall(ApiContext);

            // Retrieve our response.
            return api.GetCategoriesVersion();
        }

        public List<CountryDetailsType> GetCountries()
        {
            // Create our response object.
            GeteBayDetailsCall api = new GeteBayDetailsCall(ApiContext);

            // Create a request object and set any properties.
            DetailNameCodeTypeCollection col1 = new DetailNameCodeTypeCollection();
            col1.Add(DetailNameCodeType.CountryDetails);
            api.GeteBayDetails(col1);

            List<CountryDetailsType> list = new List<CountryDetailsType>();
            foreach (CountryDetailsType ctype in api.ApiResponse.CountryDetails)
            {
                list.Add(ctype);
            }

            // Countries come back sorted by their description rather than their code.
            return list.OrderBy(x => x.Description).ToList();
        }

        public Ebay(string ebayServerUrl, string ebayPictureServerUrl)
        {
            ApiToken = string.Empty;
            EbayServerUrl = ebayServerUrl;
            EbayPictureServerUrl = ebayPictureServerUrl;

            // Init the environment
            if (Config.Sandbox)
            {
                SiteCode = SiteCodeType.UK;
            }
            else
            {
                SiteCode = SiteCodeType.UK;
            }
        }

        public Ebay(string apiToken, string ebayServerUrl, string ebayPictureServerUrl)
        {
            ApiToken = apiToken;
            EbayServerUrl = ebayServerUrl;
            EbayPictureServerUrl = ebayPictureServerUrl;

            // Init the environment
            if (Config.Sandbox)
            {
                SiteCode = SiteCodeType.UK;
            }
            else
            {
                SiteCode = SiteCodeType.UK;
            }

            // The context must exist before the official-time call below, which runs on
            // construction and checks that the server and token can be reached.
            ApiContext = GetApiContext();

            // Only this constructor creates the context and the cache. An instance made with the
            // two-argument constructor has both null, so the category and API calls fail on it.
            CategoryCache = CategoryCache.GetInstance();
            GetEbayTime();
        }

        #region Setup

        private DateTime GetEbayTime()
        {
            GeteBayOfficialTimeCall api = new GeteBayOfficialTimeCall(ApiContext);

            // Make the call.
            DateTime now = api.GeteBayOfficialTime();

            return now;
        }

        private eBay.Service.Core.Sdk.ApiContext GetApiContext()
        {
            // The context is built once and reused, so the token, URL and site are fixed when it
            // is first created. Changing ApiToken afterwards has no effect.
            if (ApiContext != null) return ApiContext;

            ApiContext = new eBay.Service.Core.Sdk.ApiContext();

            //soap api server url
            ApiContext.SoapApiServerUrl = EbayServerUrl;

            //your eBay token
            eBay.Service.Core.Sdk.ApiCredential apiCredential = new eBay.Service.Core.Sdk.ApiCredential();
            apiCredential.eBayToken = ApiToken;
            ApiContext.ApiCredential = apiCredential;

            //set eBay site
            ApiContext.Site = SiteCode;

            return ApiContext;
        }
        #endregion

        public void ReviseProduct(ItemType item)
        {
            // Revising a SKU that has no active listing does nothing and returns without reporting
            // an error.
            if (!ProductExists(item.SKU)) return;
            // Create our request and set any properties.
            ReviseFixedPriceItemCall api = new ReviseFixedPriceItemCall(ApiContext);

            // Errors reported through HasError are joined from their short messages, with no
            // separator, and thrown as a plain Exception.
            api.ReviseFixedPriceItem(item, null);

            if (api.HasError)
            {
                List<ErrorType> errors = new List<ErrorType>();

                // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                errors.AddRange(api.ApiResponse.Errors.ToArray());

                string errorMessage = string.Empty;
                errors.ForEach(
                    e => {
                        errorMessage += e.ShortMessage;
                    });
                Trace.TraceError($"ReviseProduct() - ERROR: {errorMessage}");

                throw new Exception(errorMessage);
            }
            
        }

        public void ListProduct(ItemType item)
        {
            // Create our request and set any properties.
            AddFixedPriceItemCall api = new AddFixedPriceItemCall(ApiContext);

            api.AddFixedPriceItem(item);

            if (api.HasError)
            {
                List<ErrorType> errors = new List<ErrorType>();

                // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                errors.AddRange(api.ApiResponse.Errors.ToArray());

                string errorMessage = string.Empty;
                errors.ForEach(
                    e => {
                        errorMessage += e.ShortMessage;
                    });
                Trace.TraceError($"ListProduct() - ERROR: {errorMessage}");

                throw new Exception(errorMessage);
            }
        }

        public bool TestListProduct(ItemType item)
        {
            // Create our request and set any properties.
            VerifyAddItemCall api = new VerifyAddItemCall(ApiContext);

            api.VerifyAddItem(item);

            if (api.HasError)
            {
                List<ErrorType> errors = new List<ErrorType>();

                // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                errors.AddRange(api.ApiResponse.Errors.ToArray());

                string errorMessage = string.Empty;
                errors.ForEach(
                    e => {
                        errorMessage += e.ShortMessage;
                    });
                // Failures are logged but not thrown. A false return leaves the caller to decide
                // whether the error matters.
                Trace.TraceError($"TestListProduct() - ERROR: {errorMessage}");

                // Don't send error messages back here...
                // The calling sub should determine whether to ignore a response.

                return false;
            }

            return true;
        }

        public void UpdateStockLevel(int sku, int stockLevel)
        {
            Trace.TraceInformation($"UpdateStockLevel() - SKU:{sku}");

            // A missing or ended listing is skipped silently. Stock is only revised on a listing
            // that is active.
            if (!ProductExists(sku.ToString()))
            {
                Trace.TraceInformation($"UpdateStockLevel() - Product does not exist...");

                return;
            }

            Trace.TraceInformation($"UpdateStockLevel() - Product already exists...");

            // Create our Item object to include in our request.
            ItemType item = new ItemType();
            item.SKU = sku.ToString();
            item.Quantity = stockLevel;

            // Create the API request for sending inventory updates. 
            ReviseInventoryStatusCall api = new ReviseInventoryStatusCall(ApiContext);

            // Create an InventoryStatusType object, set its ItemID/SKU and Quantity
            // properties, then add this object to the collection of InventoryStatus
            // objects for the request. 
            // Repeat this step if you are updating multiple items in your call.
            // eBay allows you to update up to four items at a time.
            InventoryStatusTypeCollection invCol = new InventoryStatusTypeCollection();
            // Only one SKU is sent per call, addressed by SKU rather than item id.
            invCol.Add(new InventoryStatusType()
            {
                SKU = sku.ToString(),
                Quantity = stockLevel
            });

            // Make the call to update the quantity.
            // Refer to the SDK documentation for a description of the return object
            // and the members that may be populated. 
            api.ReviseInventoryStatus(invCol);

            if (api.HasError)
            {
                List<ErrorType> errors = new List<ErrorType>();

                // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                errors.AddRange(api.ApiResponse.Errors.ToArray());

                errors.ForEach(e => { });

                string errorMessage = string.Empty;
                errors.ForEach(
                    e => {
                        errorMessage += e.ShortMessage;
                    });
                Trace.TraceError($"UpdateStockLevel() - ERROR: {errorMessage}");

                throw new Exception(errorMessage);
            }
        }

        public void DeListProduct(int sku)
        {
            // No need to end a product that does not exist...
            if (!ProductExists(sku.ToString())) return;

            // Create our request and set any properties.
            EndFixedPriceItemCall api = new EndFixedPriceItemCall(ApiContext);

            try
            {
                api.SKU = sku.ToString();
                api.EndingReason = EndReasonCodeType.NotAvailable;

                // Make the call.
                api.Execute();
            }
            catch (Exception ex)
            {
                // Check to see if we need to pass back warnings or errors.
                if (api.HasError)
                {
                    // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                    // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                    List<ErrorType> errors = new List<ErrorType>();

                    // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                    // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                    errors.AddRange(api.ApiResponse.Errors.ToArray());

                    // These two codes mean the listing is already ended or gone, so ending it
                    // again counts as done and returns quietly. Any other error is joined and
                    // rethrown.
                    bool listingHasEnded = errors.Any(e => e.ErrorCode == "21916270");
                    bool itemWasDeleted = errors.Any(e => e.ErrorCode == "1047");

                    if (listingHasEnded || itemWasDeleted)
                    {
                        return;
                    }

                    // Only one error is currently expected...
                    string errorMessage = string.Empty;
                    errors.ForEach(
                        e => {
                            errorMessage += e.ShortMessage;
                        });
                    Trace.TraceError($"DeListProduct() - ERROR: {errorMessage}");

                    throw new Exception(errorMessage);
                }

                // Reached when the failure was not an eBay error response (for example a transport
                // fault), so the original exception is rethrown unchanged.
                throw;
            }
        }

        public string[] UploadPictures(List<string> picturePaths, string pictureServerUrl)
        {
            eBayPictureService picSvc = new eBayPictureService(ApiContext);
            // The context is shared, so this changes the picture server URL for every later call
            // made through this instance.
            picSvc.ApiContext.EPSServerUrl = pictureServerUrl;
            UploadSiteHostedPicturesRequestType picReq = new UploadSiteHostedPicturesRequestType();
            
            // This request object is filled in but never passed to the upload. The upload call
            // itself sets the SuperSize display.
            picReq.PictureName = "Sample_testimage_URL";
            picReq.PictureSet = PictureSetCodeType.Supersize;
            picReq.PictureSetSpecified = true;

            return picSvc.UpLoadPictureFiles(PhotoDisplayCodeType.SuperSize, picturePaths.ToArray());
        }

        public string GetMissingProductIdentifierText()
        {
            // The text is cached in a static field on the first successful call and shared by all
            // instances. A null value from eBay causes the lookup to run again next time.
            if (ProductIdentifierUnavailableText == null)
            {
                // Create our response object.
                eBay.Service.Call.GeteBayDetailsCall api = new eBay.Service.Call.GeteBayDetailsCall(ApiContext);

                // Create a request object and set any properties.
                eBay.Service.Core.Soap.DetailNameCodeTypeCollection col1 = new eBay.Service.Core.Soap.DetailNameCodeTypeCollection();
                col1.Add(DetailNameCodeType.ProductDetails);
                api.GeteBayDetails(col1);

                ProductIdentifierUnavailableText = api.ApiResponse.ProductDetails.ProductIdentifierUnavailableText;
            }

            return ProductIdentifierUnavailableText;
        }

        public bool ProductExists(string sku)
        {
            // Create our request and set any properties.
            GetItemCall api = new GetItemCall(ApiContext);

            try
            {
                // Make the call.
                ItemType item = api.GetItem(
                    null,    // itemId
                    false,   // variations
                    false,   // shippingCosts
                    false,   // listingSubtype2
                    false,   // sellerInventoryId
                    sku,     // sku
                    null,    // seLAttribution
                    null,    // attributes
                    null,    // dispatch
                    false    // nestableVariations
                    );

                // An error response that does not throw still yields false, so every non-exception
                // error reads as "does not exist".
                if (api.HasError)
                {
                    return false;
                }

                // Ensure the listing has not ended.
                if (item != null && item.SellingStatus.ListingStatus == ListingStatusCodeType.Active)
                {
                    return true;
                }

                return false;
            }
            catch (Exception ex)
            {
                // Check to see if we need to pass back warnings or errors.
                if (api.HasError)
                {
                    // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                    // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                    List<ErrorType> errors = new List<ErrorType>();

                    // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                    // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                    errors.AddRange(api.ApiResponse.Errors.ToArray());

                    // This code is treated as "listing has ended", so the item is reported as not
                    // existing instead of failing the caller.
                    if (errors.Any(e => e.ErrorCode == "21916270"))
                    {
                        return false;
                    }

                    // Only one error is currently expected...
                    string errorMessage = string.Empty;
                    errors.ForEach(
                        e => {
                            errorMessage += e.ShortMessage;
                        });
                    Trace.TraceError($"ProductExists() - ERROR: {errorMessage}");

                    throw new Exception(errorMessage);
                }

                throw;
            }
        }

        private ItemType GetItemBySKU(string SKU)
        {
            // Create our request and set any properties.
            GetItemCall api = new GetItemCall(ApiContext);

            try
            {
                // The boolean parameters are false to get a slimmer response object
                // plus indicate we want to receive back the full Item object in the Item property.

                // Make the call.
                ItemType theItem = api.GetItem(
                    null,           // itemId
                    false,          // variations
                    false,          // shippingCosts
                    false,          // listingSubtype2
                    false,          // sellerInventoryId
                    Product.SKU.ToString(),       // sku
                    null,           // seLAttribution
                    null,           // attributes
                    null,           // dispatch
                    false           // nestableVariations
                    );

                return theItem;
            }
            catch (Exception ex)
            {
                // Check to see if we need to pass back warnings or errors.
                if (api.HasError)
                {
                    // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                    // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                    List<ErrorType> errors = new List<ErrorType>();

                    // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                    // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                    errors.AddRange(api.ApiResponse.Errors.ToArray());

                    // Same ended-listing code as in ProductExists, but here the result is a null
                    // item.
                    if (errors.Any(e => e.ErrorCode == "21916270"))
                    {
                        return null;
                    }

                    // Only one error is currently expected...
                    string errorMessage = string.Empty;
                    errors.ForEach(
                        e => {
                            errorMessage += e.ShortMessage;
                        });
                    Trace.TraceError($"GetItemBySKU() - ERROR: {errorMessage}");

                    throw new Exception(errorMessage);
                }

                throw;
            }
        }

        public List<string> GetActiveProducts()
        {
            // Create our request and set any properties.
            GetMyeBaySellingCall api = new GetMyeBaySellingCall(ApiContext);

            try
            {
                // Make the call.
                api.ActiveList = new ItemListCustomizationType();
                api.ActiveList.Include = true;
                api.DetailLevelList = new DetailLevelCodeTypeCollection(new DetailLevelCodeType[] { DetailLevelCodeType.ReturnSummary });
                api.ActiveList.Pagination = new PaginationType();
                api.ActiveList.Pagination.EntriesPerPage = 200;

                List<string> activeListings = new List<string>();

                // Start high so the first iteration always runs, since the total page count is
                // known only after the first response.
                int pages = 999;
                for (int i = 1; i <= pages; i++)
                {
                    api.ActiveList.Pagination.PageNumber = i;

                    api.Execute();

                    // The loop bound starts at 999 only to allow the first request. After each
                    // page it is replaced by the real page count, so with 450 active listings at
                    // 200 per page the loop runs pages 1, 2 and 3.
                    pages = api.ActiveListReturn.PaginationResult.TotalNumberOfPages;

                    // https://forums.developer.ebay.com/questions/50944/how-to-retrieve-sku-with-getmyebayselling-using-c.html

                    foreach (ItemType item in api.ActiveListReturn.ItemArray)
                    {
                        activeListings.Add(item.SKU);
                    }
                }

                return activeListings;
            }
            catch (Exception ex)
            {
                // Check to see if we need to pass back warnings or errors.
                if (api.HasError)
                {
                    // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                    // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                    List<ErrorType> errors = new List<ErrorType>();

                    // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                    // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                    errors.AddRange(api.ApiResponse.Errors.ToArray());

                    // An ended-listing error here makes the method return null rather than an
                    // empty list, so callers must check for null.
                    if (errors.Any(e => e.ErrorCode == "21916270"))
                    {
                        return null;
                    }

                    // Only one error is currently expected...
                    string errorMessage = string.Empty;
                    errors.ForEach(
                        e => {
                            errorMessage += e.ShortMessage;
                        });
                    Trace.TraceError($"GetItemBySKU() - ERROR: {errorMessage}");

                    throw new Exception(errorMessage);
                }

                throw;
            }
        }

        // I'm caching this stuff now because we now have 220 or so shipping methods in there...
        private List<ShippingServiceDetailsType> GetShippingMethods()
        {
            // The cache is static and shared by every instance. The lock makes sure only one
            // thread downloads and builds it, and no thread sees a half-built list.
            lock (ShippingcacheCreationLock)
            {
                // Everything below runs only once per process. The download, description suffixes,
                // regrouping and placeholder insertion all happen on the first call, and later
                // calls reuse the result. A failed download leaves the cache unset, so the next call
                // downloads again.
                if (null == ShippingCache)
                {
                    // Create our response object.
                    GeteBayDetailsCall api = new GeteBayDetailsCall(ApiContext);

                    // Create a request object and set any properties.
                    DetailNameCodeTypeCollection col1 = new DetailNameCodeTypeCollection();
                    col1.Add(DetailNameCodeType.ShippingLocationDetails);
                    col1.Add(DetailNameCodeType.ShippingServiceDetails);
                    api.GeteBayDetails(col1);
                    ShippingCache = new List<ShippingServiceDetailsType>();

                    foreach (ShippingServiceDetailsType stype in api.ApiResponse.ShippingServiceDetails)
                    {
                        // valid for normal flow only
                        if (stype.ValidForSellingFlow)
                        {
                            ShippingCache.Add(stype);
                        }
                    }

                    // Add times to descriptions
                    foreach (ShippingServiceDetailsType theType in ShippingCache)
                    {
                        // Appends the delivery window to the description, for example min 2 and
                        // max 5 gives " (2 to 5 working days)". Equal values such as 1 and 1 give
                        // " (1 working day)".
                        if (theType.ShippingTimeMinSpecified && theType.ShippingTimeMaxSpecified)
                        {
                            if (theType.ShippingTimeMin < theType.ShippingTimeMax)
                            {
                                theType.Description += $" ({theType.ShippingTimeMin} to {theType.ShippingTimeMax} working days)";
                            }
                            else
                            {
                                // The plural "s" is added only when the count is above 1.
                                theType.Description += $" ({theType.ShippingTimeMin} working day{(theType.ShippingTimeMin > 1 ? "s" : "")})";
                            }
                        }
                        // When only one bound is given, that single value is shown as the day
                        // count.
                        if (theType.ShippingTimeMinSpecified && !theType.ShippingTimeMaxSpecified) { theType.Description += $" ({theType.ShippingTimeMin} working day{(theType.ShippingTimeMin > 1 ? "s" : "")})"; }
                        if (!theType.ShippingTimeMinSpecified && theType.ShippingTimeMaxSpecified) { theType.Description += $" ({theType.ShippingTimeMax} working day{(theType.ShippingTimeMax > 1 ? "s" : "")})"; }
                    }

                    // If one day or expidited, make Express
                    foreach (ShippingServiceDetailsType theType in ShippingCache)
                    {
                        // Expedited and one-day services are folded into EXPRESS before mapping,
                        // so they land in group 3 together with the native express services.
                        if (theType.ShippingCategory == SHIPPING_CATEGORY_EXPEDITED || theType.ShippingCategory == SHIPPING_CATEGORY_ONE_DAY)
                        {
                            theType.ShippingCategory = SHIPPING_CATEGORY_EXPRESS;
                        }
                    }

                    // Create No mapping group
                    foreach (ShippingServiceDetailsType theType in ShippingCache)
                    {
                        // Groups are numbered economy 1, standard 2, express 3 and other 4.
                        // Categories outside these cases, such as NONE, keep their existing mapped
                        // id.
                        switch (theType.ShippingCategory)
                        {
                            case SHIPPING_CATEGORY_ECONOMY:
                                theType.MappedToShippingServiceID = 1;
                                break;
                            case SHIPPING_CATEGORY_STANDARD:
                                theType.MappedToShippingServiceID = 2;
                                break;
                            case SHIPPING_CATEGORY_EXPRESS:
                                theType.MappedToShippingServiceID = 3;
                                break;
                            case SHIPPING_CATEGORY_OTHER:
                                theType.MappedToShippingServiceID = 4;
                                break;
                        }
                    }

                    // The placeholder has an empty category and id 0, so it shows first in a
                    // selection list as "-". Both the domestic and international filters let an
                    // empty category through, so it appears in each.
                    ShippingServiceDetailsType dummy = new ShippingServiceDetailsType();
                    dummy.ShippingCategory = "";
                    dummy.Description = "-";
                    dummy.MappedToShippingServiceID = 0;
                    dummy.ShippingServiceID = 0;
                    ShippingCache.Insert(0, dummy);
                }
            }

            // The cache is returned as a fresh sorted copy, so callers can reorder that list. The
            // elements are shared, though, and editing them changes the cache for everyone.
            return ShippingCache.OrderBy(x => x.ShippingCategory).ToList();
        }

        private const string SHIPPING_CATEGORY_NONE = "NONE";
        private const string SHIPPING_CATEGORY_ECONOMY = "ECONOMY";
        private const string SHIPPING_CATEGORY_STANDARD = "STANDARD";
        private const string SHIPPING_CATEGORY_EXPRESS = "EXPRESS";
        private const string SHIPPING_CATEGORY_OTHER = "OTHER";
        private const string SHIPPING_CATEGORY_EXPEDITED = "EXPEDITED";
        private const string SHIPPING_CATEGORY_ONE_DAY = "ONE_DAY";

        //Domestic
        public List<ShippingServiceDetailsType> GetShippingMethodsDomestic()
        {
            List<ShippingServiceDetailsType> shippingmethods = GetShippingMethods()
                .Where(x => x.ShippingCategory == "" ||
                        x.ShippingCategory == SHIPPING_CATEGORY_ECONOMY ||
                        x.ShippingCategory == SHIPPING_CATEGORY_STANDARD ||
                        x.ShippingCategory == SHIPPING_CATEGORY_EXPRESS ||
                        x.ShippingCategory == SHIPPING_CATEGORY_OTHER)
                        .Where(x => x.InternationalServiceSpecified == false && x.InternationalServiceSpecified == false)                        
                .OrderBy(x => x.MappedToShippingServiceID)
                .ToList();
            return shippingmethods;
        }

        //International
        public List<ShippingServiceDetailsType> GetShippingMethodsInternational()
        {
            // International services come only from the NONE category, plus the placeholder, and
            // must be explicitly flagged as international.
            return GetShippingMethods().Where(x => x.ShippingCategory == "" || x.ShippingCategory == SHIPPING_CATEGORY_NONE).Where(x => x.InternationalServiceSpecified && x.InternationalService).ToList();
        }

        public string GetShippingMethodTokenById(int shippingServiceId)
        {
            // This repeats the cache build in GetShippingMethods under the same lock. If one copy
            // is changed, change the other too, or the two entry points will build different
            // caches.
            lock (ShippingcacheCreationLock)
            {
                if (null == ShippingCache)
                {
                    // Create our response object.
                    GeteBayDetailsCall api = new GeteBayDetailsCall(ApiContext);

                    // Create a request object and set any properties.
                    DetailNameCodeTypeCollection col1 = new DetailNameCodeTypeCollection();
                    col1.Add(DetailNameCodeType.ShippingLocationDetails);
                    col1.Add(DetailNameCodeType.ShippingServiceDetails);
                    api.GeteBayDetails(col1);
                    ShippingCache = new List<ShippingServiceDetailsType>();

                    foreach (ShippingServiceDetailsType stype in api.ApiResponse.ShippingServiceDetails)
                    {
                        // valid for normal flow only
                        if (stype.ValidForSellingFlow)
                        {
                            ShippingCache.Add(stype);
                        }
                    }

                    // Add times to descriptions
                    foreach (ShippingServiceDetailsType theType in ShippingCache)
                    {
                        if (theType.ShippingTimeMinSpecified && theType.ShippingTimeMaxSpecified)
                        {
                            if (theType.ShippingTimeMin < theType.ShippingTimeMax)
                            {
                                theType.Description += $" ({theType.ShippingTimeMin} to {theType.ShippingTimeMax} working days)";
                            }
                            else
                            {
                                theType.Description += $" ({theType.ShippingTimeMin} working day{(theType.ShippingTimeMin > 1 ? "s" : "")})";
                            }
                        }
                        if (theType.ShippingTimeMinSpecified && !theType.ShippingTimeMaxSpecified) { theType.Description += $" ({theType.ShippingTimeMin} working day{(theType.ShippingTimeMin > 1 ? "s" : "")})"; }
                        if (!theType.ShippingTimeMinSpecified && theType.ShippingTimeMaxSpecified) { theType.Description += $" ({theType.ShippingTimeMax} working day{(theType.ShippingTimeMax > 1 ? "s" : "")})"; }
                    }

                    // If one day or expidited, make Express
                    foreach (ShippingServiceDetailsType theType in ShippingCache)
                    {
                        if (theType.ShippingCategory == SHIPPING_CATEGORY_EXPEDITED || theType.ShippingCategory == SHIPPING_CATEGORY_ONE_DAY)
                        {
                            theType.ShippingCategory = SHIPPING_CATEGORY_EXPRESS;
                        }
                    }

                    // Create No mapping group
                    foreach (ShippingServiceDetailsType theType in ShippingCache)
                    {
                        switch (theType.ShippingCategory)
                        {
                            case SHIPPING_CATEGORY_ECONOMY:
                                theType.MappedToShippingServiceID = 1;
                                break;
                            case SHIPPING_CATEGORY_STANDARD:
                                theType.MappedToShippingServiceID = 2;
                                break;
                            case SHIPPING_CATEGORY_EXPRESS:
                                theType.MappedToShippingServiceID = 3;
                                break;
                            case SHIPPING_CATEGORY_OTHER:
                                theType.MappedToShippingServiceID = 4;
                                break;
                        }
                    }

                    ShippingServiceDetailsType dummy = new ShippingServiceDetailsType();
                    dummy.ShippingCategory = "";
                    dummy.Description = "-";
                    dummy.MappedToShippingServiceID = 0;
                    dummy.ShippingServiceID = 0;
                    ShippingCache.Insert(0, dummy);
                }
            }

            // Throws NullReferenceException when no cached entry has this id, because
            // FirstOrDefault yields null. Id 0 matches the "-" placeholder, whose ShippingService
            // is never set.
            return ShippingCache.FirstOrDefault(x => x.ShippingServiceID == shippingServiceId).ShippingService;
        }

        public string GetSessionId(string appId, string devId, string certId, string ruName)
        {
            eBay.Service.Core.Sdk.ApiContext apiContext = GetApiContext();

            // This writes the app credentials into the shared context, so they persist for later
            // calls through this instance. It assumes ApiAccount is already set on the credential.
            apiContext.ApiCredential.ApiAccount.Application = appId;
            apiContext.ApiCredential.ApiAccount.Developer = devId;
            apiContext.ApiCredential.ApiAccount.Certificate = certId;

            eBay.Service.Call.GetSessionIDCall apiCall = new eBay.Service.Call.GetSessionIDCall(apiContext);
            apiCall.RuName = ruName;

            string sessionID = apiCall.GetSessionID();
            if (apiCall.HasError)
            {
                List<ErrorType> errors = new List<ErrorType>();

                // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                errors.AddRange(apiCall.ApiResponse.Errors.ToArray());

                string errorMessage = string.Empty;
                errors.ForEach(
                    e => {
                        errorMessage += e.ShortMessage;
                    });
                Trace.TraceError($"GetSessionId() - ERROR: {errorMessage}");

                throw new Exception(errorMessage);
            }

            return sessionID;
        }

        public string FetchToken(string appId, string devId, string certId, string ruName, string sessionId)
        {
            eBay.Service.Core.Sdk.ApiContext apiContext = GetApiContext();
            apiContext.ApiCredential.ApiAccount.Application = appId;
            apiContext.ApiCredential.ApiAccount.Developer = devId;
            apiContext.ApiCredential.ApiAccount.Certificate = certId;
            apiContext.RuName = ruName;

            eBay.Service.Call.FetchTokenCall apiCall = new eBay.Service.Call.FetchTokenCall(apiContext);

            string token = string.Empty;
            try
            {
                // An exception whose response carries none of the session codes falls through with
                // HasError possibly false. In that case the empty token is returned.
                token = apiCall.FetchToken(sessionId);
            }
            catch (Exception ex)
            {
                // This writes to the console as well as tracing, which has no effect in a host
                // without a console.
                Console.WriteLine(ex);

                // Check to see if we need to pass back warnings or errors.
                if (apiCall.HasError)
                {
                    // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                    // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                    List<ErrorType> errors = new List<ErrorType>();

                    // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                    // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                    errors.AddRange(apiCall.ApiResponse.Errors.ToArray());
                    
                    string errorMessage = string.Empty;
                    errors.ForEach(
                        e => {
                            errorMessage += e.ShortMessage;
                        });
                    Trace.TraceError($"FetchToken() - ERROR: {errorMessage}");

                    // Any of these three codes makes FetchToken return null instead of throwing,
                    // so callers must handle a null token as an invalid or expired session.
                    bool invalidSessionId = errors.Any(e => e.ErrorCode == "21916017");
                    bool invalidSessionId2 = errors.Any(e => e.ErrorCode == "16117");
                    bool invalidSessionId3 = errors.Any(e => e.ErrorCode == "16119");                    

                    if (invalidSessionId || invalidSessionId2 || invalidSessionId3)
                    {
                        return null;
                    }

                    // Only one error is currently expected...
                    throw new Exception(errorMessage);
                }
            }


            // Determine if we need to handle any error messages
            if (apiCall.HasError)
            {
                List<ErrorType> errors = new List<ErrorType>();

                // Cannot cast 'System.Collections.CollectionBase' to type 'System.Collections.Generic.IEnumerable`1[eBay.Service.Core.Soap.ErrorType]'. LINQ to Objects only supports casting (Cast) or typing (OfType) of 'System.Collections.CollectionBase' if 
                // the element type is not a value type. Consider using ToList followed by a Cast.In some cases, AsEnumerable can also be used to enable casting of reference types.

                errors.AddRange(apiCall.ApiResponse.Errors.ToArray());

                string errorMessage = string.Empty;
                errors.ForEach(
                    e => {
                        errorMessage += e.ShortMessage;
                    });
                Trace.TraceError($"FetchToken() - ERROR: {errorMessage}");

                throw new Exception(errorMessage);
            }

            return token;
        }
    }
}
