/*
 * Backs an eBay settings editor for one context level (global, category, subcategory or product).
 * Each setting is an InheritingProperty loaded with its value and the level it was inherited from.
 * GetConfig must run first: it reads the API token and server URLs, obtains the Ebay client, and
 * then loads the category, shipping, payment and selling-detail sections in parallel. Validate
 * checks the sections in a fixed order, switching tab and showing a message at the first failure.
 * Save writes each section through SaveProperty, which skips properties that are neither changed
 * nor reverted. The category choice is kept as a chain of CategoryRow objects running from the
 * root down to the deepest pick.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using Pelviria.Pro.WPF.Annotations;
using Pelviria.Ebay;
using Pelviria.Ebay.Common;
using static Pelviria.Ebay.Common.Config;
using Pelviria.WebServices.Ebay.Config.Proxy;
using eBay.Service.Core.Soap;
using Config = Pelviria.WebServices.Ebay.Config.Proxy.Config;
using ConfigProperties = Pelviria.Ebay.Common.Config;
using MessageBox = System.Windows.Forms.MessageBox;
using MessageBoxButtons = System.Windows.Forms.MessageBoxButtons;
using MessageBoxIcon = System.Windows.Forms.MessageBoxIcon;
using Pelviria.Pro.WPF.ECommerce;

namespace Pelviria.Pro.WPF.ViewModels.ECommerce
{
    public partial class EbaySettingsViewModel : INotifyPropertyChanged
    {
        private int _tabControlSelectedIndex;
        private string _selectedReturnPostagePayer;

        /// <summary>
        /// Leaves Username, Password, EbayConfig and Ebay unset, so GetConfig and the Configure and
        /// Save methods, which all use them, need the other constructor.
        /// </summary>
        public EbaySettingsViewModel()
        {
        }

        /// <summary>
        /// The context type and ids are assigned before SetTitle because it reads them to pick and
        /// look up the entity. EbayConfig is built here from the credentials and is the store that
        /// every Configure method and SaveProperty use. Nothing is loaded from eBay until GetConfig
        /// runs.
        /// </summary>
        public EbaySettingsViewModel(string username, string password, EntityTypes currentContextEntityType, int? categoryId = null, int? subcategoryId = null, int? productId = null)
        {
            Username = username;
            Password = password;
            CurrentContextEntityType = currentContextEntityType;
            CategoryId = categoryId;
            SubcategoryId = subcategoryId;
            ProductId = productId;
            SetTitle();
            EbayConfig = new Config(Username, Password);
        }

        /// <summary>
        /// Top-level categories fetched once by ConfigureCategories; every rebuild reuses them as
        /// the choices of the first row.
        /// </summary>
        public List<CategoryType> RootCategories { get; set; }

        /// <summary>
        /// Ordered from the root row down to the deepest chosen category; only the last row's value
        /// is saved by SaveCategories.
        /// </summary>
        public ObservableCollection<CategoryRow> CategoryRows { get; set; }

        /// <summary>
        /// Root categories must be loaded before RebuildCategoryList, because its first row takes
        /// RootCategories as its choices. The stored category id is then read together with the
        /// level it was inherited from.
        /// </summary>
        private async Task ConfigureCategories()
        {
            CategoryRows = new ObservableCollection<CategoryRow>();
            // The Ebay call is synchronous, so Task.Run moves it off the calling thread and the
            // await resumes when it finishes.
            await Task.Run(() => RootCategories = Ebay.GetRootCategories());

            // Item1 is the stored category id as text, or the literal "null"; Item2 is the entity
            // level that supplied it.
            var configPackage = await EbayConfig.GetWithInheritedLevel(EbayCategoryId, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            await RebuildCategoryList(configPackage.Item1, configPackage.Item2);
            // Clears the flag on the deepest row so that building the list from stored data does
            // not count as an edit at save time.
            CategoryRows.LastOrDefault().ValueProperty.HasChanges = false;
        }

        /// <summary>
        /// Rebuilds the rows from one stored category id by walking up its parent chain to the top
        /// level. For a category C at level 3 with parent B and top-level ancestor A: the first
        /// pass makes a row for C whose choices are B's children; the second pass makes a row for B
        /// whose choices are A's children. A is then shown in the root row, giving rows A, B, C.
        /// isReverted is passed on to every rebuilt row's property.
        /// </summary>
        private async Task RebuildCategoryList(string categoryId, EntityTypes entityType, bool isReverted = false)
        {
            CategoryRows.Clear();
            // The root row is always present. If no category is stored it is the only row, and its
            // value stays null from the CategoryRow constructor.
            CategoryRows.Add(new CategoryRow(this) { IsLeafCategory = false, SiblingCategories = RootCategories, PromptForSubcategory = false });

            var selectedCategoryId = 0;

            // The literal string "null" marks a missing category here, not a null reference.
            if (categoryId != "null")
            {
                selectedCategoryId = Convert.ToInt32(categoryId);
                CategoryType category = null;
                await Task.Run(() => category = Ebay.GetCategory(selectedCategoryId));

                // Level 1 is a top-level category, so the loop below runs level minus one times. A
                // level-1 selection makes no extra rows, and the root row simply shows it.
                var level = category.CategoryLevel;

                var tempCategoryRows = new List<CategoryRow>();
                var childCategories = new List<CategoryType>();
                int? currentParentId = selectedCategoryId;
                while (level > 1)
                {
                    // Only the first parent id is followed.
                    var categoryParent = Convert.ToInt32(category.CategoryParentID[0]);
                    List<CategoryType> categories = null;
                    // The three lookups run in parallel: the parent's children become this row's
                    // choices, the parent becomes category for the next pass, and the current
                    // category's children decide whether this row is a leaf.
                    await Task.WhenAll(Task.Run(() => categories = Ebay.GetChildCategories(categoryParent)),
                                       Task.Run(() => category = Ebay.GetCategory(categoryParent)),
                                       Task.Run(() => childCategories = Ebay.GetChildCategories((int) currentParentId)));

                    // The row's value is the id of the category at this depth. Every rebuilt row
                    // takes the level that supplied the stored id.
                    var property = new InheritingProperty(currentParentId.ToString(), entityType, EbayCategoryId, this);
                    var row = new CategoryRow(this)
                              {
                                  ValueProperty        = property,
                                  IsLeafCategory       = childCategories.Count == 0,
                                  SiblingCategories    = categories,
                                  PromptForSubcategory = false,
                                  OriginalEntityType   = entityType,
                                  CurrentContextEntityType = CurrentContextEntityType
                              };
                    // Revert is wired to the row's handler, the flag is carried over, and
                    // HasChanges is cleared because the value came from storage rather than from
                    // the user.
                    property.OnReverted   += row.OnReverted;
                    property.IsReverted   = isReverted;
                    property.HasChanges   = false;
                    tempCategoryRows.Add(row);
                    // Steps one level up; after the last pass currentParentId holds the top-level
                    // ancestor.
                    currentParentId       = categoryParent;
                    level--;
                }

                // The top-level ancestor becomes the root row's selection, set from code and then
                // marked unchanged.
                CategoryRows.FirstOrDefault().ValueProperty.SetValueFromCode(currentParentId.ToString());
                CategoryRows.FirstOrDefault().ValueProperty.HasChanges = false;

                // Rows were gathered from the leaf upwards, so adding them in reverse gives the
                // root-first order the list keeps.
                for (var i = tempCategoryRows.Count - 1; i >= 0; i--)
                {
                    CategoryRows.Add(tempCategoryRows[i]);
                }

                // A stored category that still has children leaves the deepest row asking for a
                // further pick. ValidateCategories rejects that state.
                if (!CategoryRows.LastOrDefault().IsLeafCategory)
                {
                    CategoryRows.LastOrDefault().PromptForSubcategory = true;
                }
            }
        }

        /// <summary>
        /// Handles a new pick in one row: it drops every deeper row, then either marks the list
        /// complete or appends a row for the picked category's children.
        /// </summary>
        public async Task CategoryChanged(int categoryId)
        {
            var index = 0;
            // Searching from the end finds the deepest row holding categoryId. If no row holds it,
            // index stays 0 and every row after the root is removed.
            for (var i = CategoryRows.Count - 1; i >= 0; i--)
            {
                if (CategoryRows[i].ValueProperty.NullableIntValue == categoryId)
                {
                    index = i;
                    break;
                }
            }

            // Removes each row below the matched one, since their choices depended on the old
            // pick.
            while (CategoryRows.Count > index + 1)
            {
                CategoryRows.RemoveAt(index + 1);
            }

            List<CategoryType> childCategories = null;
            CategoryType       category        = null;
            // Both lookups run in parallel on the thread pool; childCategories decides the branch
            // below.
            await Task.WhenAll(Task.Run(() => childCategories = Ebay.GetChildCategories(categoryId)),
                               Task.Run(() => category = Ebay.GetCategory(categoryId)));

            // All flags are reset first, so that only the last row can end up prompting or marked
            // as a leaf.
            foreach (var categoryRow in CategoryRows)
            {
                categoryRow.PromptForSubcategory = false;
                categoryRow.IsLeafCategory = false;
            }

            // With no children, the picked category is a leaf. The list is complete and no new row
            // is added.
            if (childCategories.Count == 0)
            {
                CategoryRows.LastOrDefault().IsLeafCategory = true;
                return;
            }

            // The new row starts with no value, at the current context level, and is marked
            // unchanged until the user picks from it.
            var property = new InheritingProperty(null, CurrentContextEntityType, EbayCategoryId, this);
            var row = new CategoryRow(this)
                      {
                          ValueProperty        = property,
                          IsLeafCategory       = childCategories.Count == 0,
                          SiblingCategories    = childCategories,
                          PromptForSubcategory = false,
                          OriginalEntityType   = CurrentContextEntityType,
                          CurrentContextEntityType = CurrentContextEntityType
                      };
            property.OnReverted += row.OnReverted;
            property.HasChanges = false;
            CategoryRows.Add(row);

            // The child count is non-zero at this point, so the new row is never a leaf and always
            // prompts for a subcategory.
            if (!CategoryRows.LastOrDefault().IsLeafCategory)
            {
                CategoryRows.LastOrDefault().PromptForSubcategory = true;
            }
        }

        /// <summary>
        /// Only the deepest row's property is written, because the deepest category is the one
        /// stored setting. The null-conditional passes null when the list is empty.
        /// </summary>
        public async Task SaveCategories()
        {
           await SaveProperty(CategoryRows.LastOrDefault()?.ValueProperty);
        }

        /// <summary>
        /// Passes only when the deepest row is a leaf; otherwise it opens the Category tab and
        /// shows a message.
        /// </summary>
        public bool ValidateCategories()
        {
            if (!CategoryRows.LastOrDefault().IsLeafCategory)
            {
                TabControlSelectedIndex = (int) TabControls.Category;
                MessageBox.Show("No category selected.", "Select Category", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            return true;
        }
        
        private string Username { get; set; }
        private string Password { get; set; }
        /// <summary>
        /// EbayAPIToken, EbayServerUrl, EbayPictureServerUrl and ReturnsPolicy are filled by
        /// GetConfig from the stored configuration.
        /// </summary>
        public string EbayAPIToken { get; set; }
        public string EbayServerUrl { get; set; }
        public string EbayPictureServerUrl { get; set; }
        public EntityTypes CurrentContextEntityType { get; set; }
        public Config EbayConfig { get; set; }
        public int? ProductId { get; set; }
        public int? CategoryId { get; set; }
        public int? SubcategoryId { get; set; }
        public string Title { get; set; }
        public string ReturnsPolicy { get; set; }
        /// <summary>
        /// Obtained in GetConfig from the API token. The category, country and shipping-service
        /// lookups go through it.
        /// </summary>
        public Ebay.Ebay Ebay { get; set; }


        /// <summary>
        /// Each member is cast to int to select a tab, so its position is the tab index it opens.
        /// Reordering the members changes which tab a validation failure shows.
        /// </summary>
        public enum TabControls
        {
            Category,
            SellingDetails,
            Shipping,
            PaymentMethods
        }

        /// <summary>
        /// Raises PropertyChanged on every set, which lets the validators switch the visible tab
        /// before showing their message.
        /// </summary>
        public int TabControlSelectedIndex
        {
            get => _tabControlSelectedIndex;
            set
            {
                _tabControlSelectedIndex = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Set only by Validate, and only after every section passes. A failure leaves it as it
        /// was.
        /// </summary>
        public bool IsValid { get; set; }

        public event PropertyChangedEventHandler PropertyChanged;

        [NotifyPropertyChangedInvocator]
        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// Builds the window title from the context level, looking up the entity's description for
        /// category, subcategory and product. A missing id becomes 0 through GetValueOrDefault. Any
        /// other enum value leaves Title unchanged.
        /// </summary>
        private void SetTitle()
        {
            switch (CurrentContextEntityType)
            {
                case EntityTypes.Global:
                    Title = "Default eBay Settings (Global)";
                    break;

                case EntityTypes.Category:
                    var category = IXTETOR.Products.Categories.Category(CategoryId.GetValueOrDefault());
                    Title = "Default eBay Settings for Category " + category.Description;
                    break;

                case EntityTypes.Subcategory:
                    var subcategory = IXTETOR.Products.Categories.Subcategories.Subcategory(SubcategoryId.GetValueOrDefault());
                    Title = "Default eBay Settings for Subcategory " + subcategory.Description;
                    break;

                case EntityTypes.Product:
                    var product = IXTETOR.Products.Product(ProductId.GetValueOrDefault());
                    Title = "Default eBay Settings for Product " + product.Description;
                    break;
            }
        }

        /// <summary>
        /// Must run before validation or saving: it fills the connection settings, obtains the Ebay
        /// client and then builds every section's properties.
        /// </summary>
        public async Task GetConfig()
        {
            var config = new Config(Username, Password);
            var ebayAPITokenTask = config.Get(ApiToken);
            var ebayServerUrlTask = config.Get(ConfigProperties.EbayServerUrl);
            var ebayPictureServerUrlTask = config.Get(ConfigProperties.EbayPictureServerUrl);
            var returnsPolicyTask = config.Get(ConfigProperties.ReturnInstructions);

            // All four reads are awaited together, so the Result accesses below do not block.
            await Task.WhenAll(ebayAPITokenTask, ebayServerUrlTask, ebayPictureServerUrlTask, returnsPolicyTask);

            EbayAPIToken = ebayAPITokenTask.Result;
            EbayServerUrl = ebayServerUrlTask.Result;
            EbayPictureServerUrl = ebayPictureServerUrlTask.Result;
            ReturnsPolicy = returnsPolicyTask.Result;

            // The Ebay client depends on the token, so it can only be obtained after the reads
            // finish. It must exist before the sections load, because the category and shipping
            // setup call it.
            var ebayClassManager = EbayClassManager.GetInstance();
            Ebay = ebayClassManager.GetEbayClass(EbayAPIToken);

            // The four sections load concurrently; each one builds its own properties and does not
            // depend on the others.
            await Task.WhenAll(ConfigureCategories(),
                               ConfigureShipping(),
                               ConfigurePayment(),
                               ConfigureSellingDetails());
        }

        /// <summary>
        /// Runs the four section saves concurrently. It does not call Validate itself.
        /// </summary>
        public async Task Save()
        {
            var config = new Config(Username, Password);
            await Task.WhenAll(SaveCategories(),
                               SaveShippingOptions(),
                               SavePaymentOptions(),
                               SaveSellingDetails());
        }

        /// <summary>
        /// Checks categories, selling details, shipping and payment in that order, and stops at the
        /// first failure so only one message is shown.
        /// </summary>
        public bool Validate()
        {
            if (!ValidateCategories())
            {
                return false;
            }

            if (!ValidateSellingDetails())
            {
                return false;
            }

            if (!ValidateShipping())
            {
                return false;
            }

            if (!ValidatePayment())
            {
                return false;
            }

            IsValid = true;
            return true;
        }

        /// <summary>
        /// Maps the view model's own context level to the matching id. Global, or any other level,
        /// yields null, which SaveProperty turns into 0.
        /// </summary>
        public int? GetPrivateKey()
        {
            switch (CurrentContextEntityType)
            {
                case EntityTypes.Category:
                    return CategoryId;

                case EntityTypes.Subcategory:
                    return SubcategoryId;

                case EntityTypes.Product:
                    return ProductId;

                default:
                    return null;
            }
        }

        /// <summary>
        /// Same mapping as above, but for a caller-supplied level; the delete branch of
        /// SaveProperty uses it.
        /// </summary>
        public int? GetPrivateKey(EntityTypes entityType)
        {
            switch (entityType)
            {
                case EntityTypes.Category:
                    return CategoryId;

                case EntityTypes.Subcategory:
                    return SubcategoryId;

                case EntityTypes.Product:
                    return ProductId;

                default:
                    return null;
            }
        }

        /// <summary>
        /// Writes one property to the store and returns the store's result. An unchanged,
        /// unreverted property returns true without any call.
        /// </summary>
        private async Task<bool> SaveProperty(InheritingProperty property)
        {
            if (!property.HasChanges && !property.IsReverted)
            {
                return true;
            }

            Console.WriteLine(property.Mnemonic + " has changes...");

            // The revert check comes first, so a reverted property is deleted at its current
            // context level even if it also has changes.
            if (property.IsReverted)
            {
                return await EbayConfig.Delete(property.Mnemonic, property.EntityLevelManager.CurrentContextEntityType, GetPrivateKey(property.EntityLevelManager.CurrentContextEntityType).GetValueOrDefault());
            }

            // Writes the value at the property's own level, keyed by the id of the view model's
            // context. A Global context gives key 0.
            return await EbayConfig.Set(property.Mnemonic, property.EntityLevelManager.EntityType, GetPrivateKey().GetValueOrDefault(), property.Value);
        }

        #region Payment Methods
        /// <summary>
        /// Each payment setting holds its value together with the level it was inherited from.
        /// ConfigurePayment replaces all of them.
        /// </summary>
        public InheritingProperty AcceptPayPal { get; set; }
        public InheritingProperty RequireImmediatePayment { get; set; }
        public InheritingProperty PayPalEmailAddress { get; set; }
        public InheritingProperty AcceptPostalOrderDraft { get; set; }
        public InheritingProperty AcceptCheque { get; set; }
        public InheritingProperty AcceptCard { get; set; }
        public InheritingProperty AcceptPaymentOnCollection { get; set; }
        public InheritingProperty AcceptOther { get; set; }
        public InheritingProperty AcceptEscrow { get; set; }
        public InheritingProperty PaymentInstructions { get; set; }

        /// <summary>
        /// Reads all ten payment settings in parallel, each with the level that supplies it, then
        /// wraps each one in an InheritingProperty tied to this view model.
        /// </summary>
        private async Task ConfigurePayment()
        {
            var acceptPayPalTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.AcceptPayPal, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var requireImmediatePaymentTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.RequireImmediatePayment, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var payPalEmailAddressTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.PayPalEmailAddress, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var acceptPostalOrderDraftTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.AcceptPostalOrderDraft, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var acceptChequeTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.AcceptCheque, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var acceptCardTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.AcceptCard, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var acceptPaymentOnCollectionTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.AcceptPaymentOnCollection, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var acceptOtherTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.AcceptOther, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var acceptEscrowTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.AcceptEscrow, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var paymentInstructionsTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.PaymentInstructions, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);

            await Task.WhenAll(acceptPayPalTask, requireImmediatePaymentTask, payPalEmailAddressTask, acceptPostalOrderDraftTask, acceptChequeTask, acceptCardTask, acceptPaymentOnCollectionTask, acceptOtherTask, acceptEscrowTask, paymentInstructionsTask);

            // Item1 is the stored value and Item2 the level it came from; the mnemonic ties the
            // property back to the same key for saving.
            AcceptPayPal            = new InheritingProperty(acceptPayPalTask.Result.Item1, acceptPayPalTask.Result.Item2, ConfigProperties.AcceptPayPal, this);
            RequireImmediatePayment = new InheritingProperty(requireImmediatePaymentTask.Result.Item1, requireImmediatePaymentTask.Result.Item2, ConfigProperties.RequireImmediatePayment, this);
            PayPalEmailAddress      = new InheritingProperty(payPalEmailAddressTask.Result.Item1, payPalEmailAddressTask.Result.Item2, ConfigProperties.PayPalEmailAddress, this);
            AcceptPostalOrderDraft  = new InheritingProperty(acceptPostalOrderDraftTask.Result.Item1, acceptPostalOrderDraftTask.Result.Item2, ConfigProperties.AcceptPostalOrderDraft, this);
            AcceptCheque            = new InheritingProperty(acceptChequeTask.Result.Item1, acceptChequeTask.Result.Item2, ConfigProperties.AcceptCheque, this);
            AcceptCard              = new InheritingProperty(acceptCardTask.Result.Item1, acceptCardTask.Result.Item2, ConfigProperties.AcceptCard, this);
            AcceptPaymentOnCollection     = new InheritingProperty(acceptPaymentOnCollectionTask.Result.Item1, acceptPaymentOnCollectionTask.Result.Item2, ConfigProperties.AcceptPaymentOnCollection, this);
            AcceptOther             = new InheritingProperty(acceptOtherTask.Result.Item1, acceptOtherTask.Result.Item2, ConfigProperties.AcceptOther, this);
            AcceptEscrow            = new InheritingProperty(acceptEscrowTask.Result.Item1, acceptEscrowTask.Result.Item2, ConfigProperties.AcceptEscrow, this);
            PaymentInstructions     = new InheritingProperty(paymentInstructionsTask.Result.Item1, paymentInstructionsTask.Result.Item2, ConfigProperties.PaymentInstructions, this);
        }

        /// <summary>
        /// When PayPal is accepted, the email address must be present and well formed. At least one
        /// payment method must also be accepted.
        /// </summary>
        public bool ValidatePayment()
        {
            // NullableBoolValue may be null, and GetValueOrDefault treats null as not accepted.
            if (AcceptPayPal.NullableBoolValue.GetValueOrDefault())
            {
                if (string.IsNullOrWhiteSpace(PayPalEmailAddress.Value))
                {
                    TabControlSelectedIndex = (int) TabControls.PaymentMethods;
                    MessageBox.Show("You have selected PayPal as a payment method, but no PayPal email address has been entered.", "Enter PayPal Email",
                                    MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
                // The format check runs only after the blank check, so an empty address gets the
                // more specific message.
                if (!IXTETOR.Helpers.IsEmailAddress(PayPalEmailAddress.Value))
                {
                    TabControlSelectedIndex = (int) TabControls.PaymentMethods;
                    MessageBox.Show("PayPal Email address is not a valid email address.", "Invalid Email Address",
                                    MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }

            // Only the seven accept flags count. RequireImmediatePayment and PaymentInstructions
            // alone do not satisfy this check.
            if (!AcceptCard.BoolValue && !AcceptCheque.BoolValue && !AcceptEscrow.BoolValue && !AcceptOther.BoolValue && !AcceptPayPal.BoolValue && !AcceptPaymentOnCollection.BoolValue && !AcceptPostalOrderDraft.BoolValue)
            {
                TabControlSelectedIndex = (int)TabControls.PaymentMethods;
                MessageBox.Show("No payment method has been selected.", "No Payment Method", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Saves the ten payment properties concurrently. Unchanged ones return at once inside
        /// SaveProperty.
        /// </summary>
        public async Task SavePaymentOptions()
        {
            await Task.WhenAll(SaveProperty(AcceptPayPal), SaveProperty(RequireImmediatePayment), SaveProperty(PayPalEmailAddress), SaveProperty(AcceptPostalOrderDraft), SaveProperty(AcceptCheque), SaveProperty(AcceptCard), SaveProperty(AcceptPaymentOnCollection), SaveProperty(AcceptOther), SaveProperty(AcceptEscrow), SaveProperty(PaymentInstructions));
        }
        #endregion

        #region Selling Details
        /// <summary>
        /// The fixed listing-duration choices built by ConfigureSellingDetails. Validation only
        /// checks that the selected value is not blank.
        /// </summary>
        public ObservableCollection<ListingDuration> ListingDurations { get; set; }
        public InheritingProperty SelectedListingDuration { get; set; }

        public InheritingProperty ReturnsAccepted { get; set; }
        public InheritingProperty SelectedReturnDays { get; set; }
        public List<ReturnDay> ReturnDays { get; set; }
        public InheritingProperty BuyerPaysReturnPostage { get; set; }

        /// <summary>
        /// Holds exactly "Buyer" and "Seller". The setter below compares against "Buyer", so any
        /// other text counts as the seller paying.
        /// </summary>
        public List<string> ReturnPostageComboItems { get; set; }

        /// <summary>
        /// A string view of BuyerPaysReturnPostage for the combo box. Setting it pushes the
        /// matching bool into that property.
        /// </summary>
        public string SelectedReturnPostagePayer
        {
            get { return _selectedReturnPostagePayer; }
            set
            {
                // The equality guard stops redundant writes and notifications, including when the
                // revert handler sets the value it already holds.
                if (value == _selectedReturnPostagePayer)
                {
                    return;
                }

                _selectedReturnPostagePayer = value;
                // Requires BuyerPaysReturnPostage to exist, so the first non-null assignment must
                // follow ConfigureSellingDetails creating it.
                BuyerPaysReturnPostage.BoolValue = SelectedReturnPostagePayer == "Buyer";
                OnPropertyChanged();
            }
        }

        public InheritingProperty ReturnInstructions { get; set; }

        /// <summary>
        /// Builds the fixed choice lists, reads the five selling-detail settings in parallel, then
        /// creates their properties. The combo state is synced from the stored bool last.
        /// </summary>
        private async Task ConfigureSellingDetails()
        {
            ListingDurations = new ObservableCollection<ListingDuration>();
            ListingDurations.Add(new ListingDuration { Id = "Days_3", Description = "3 days" });
            ListingDurations.Add(new ListingDuration { Id = "Days_5", Description = "5 days" });
            ListingDurations.Add(new ListingDuration { Id = "Days_7", Description = "7 days" });
            ListingDurations.Add(new ListingDuration { Id = "Days_10", Description = "10 days" });
            ListingDurations.Add(new ListingDuration { Id = "Days_30", Description = "30 days" });
            // GTC is the one duration that is not a day count.
            ListingDurations.Add(new ListingDuration { Id = "GTC", Description = "Good 'Till Cancelled" });

            ReturnDays = new List<ReturnDay>();
            ReturnDays.Add(new ReturnDay { Days = 14, Description = "14 Days" });
            ReturnDays.Add(new ReturnDay { Days = 30, Description = "30 Days" });
            ReturnDays.Add(new ReturnDay { Days = 60, Description = "60 Days" });

            ReturnPostageComboItems = new List<string>();
            ReturnPostageComboItems.Add("Buyer");
            ReturnPostageComboItems.Add("Seller");

            var listingDurationTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.ListingDuration, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var returnsAcceptedTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.ReturnsAccepted, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var returnDaysTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.ReturnDays, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var buyerPaysReturnPostageTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.BuyerPaysReturnPostage, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var returnInstructionsTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.ReturnInstructions, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);

            await Task.WhenAll(listingDurationTask, returnsAcceptedTask, returnDaysTask, buyerPaysReturnPostageTask, returnInstructionsTask);

            SelectedListingDuration   = new InheritingProperty(listingDurationTask.Result.Item1, listingDurationTask.Result.Item2, ConfigProperties.ListingDuration, this);
            ReturnsAccepted           = new InheritingProperty(returnsAcceptedTask.Result.Item1, returnsAcceptedTask.Result.Item2, ConfigProperties.ReturnsAccepted, this);
            SelectedReturnDays        = new InheritingProperty(returnDaysTask.Result.Item1, returnDaysTask.Result.Item2, ConfigProperties.ReturnDays, this);
            BuyerPaysReturnPostage    = new InheritingProperty(buyerPaysReturnPostageTask.Result.Item1, buyerPaysReturnPostageTask.Result.Item2, ConfigProperties.BuyerPaysReturnPostage, this);
            // Subscribed so that a revert brings the Buyer/Seller combo back in line with the
            // reverted bool.
            BuyerPaysReturnPostage.OnReverted   += OnBuyerPaysReturnPostageReverted;
            // Must follow the line that creates BuyerPaysReturnPostage. Because the backing field
            // starts null, this assignment always passes the guard and writes the same bool back
            // to the property.
            SelectedReturnPostagePayer = BuyerPaysReturnPostage.BoolValue ? "Buyer" : "Seller";
            ReturnInstructions        = new InheritingProperty(returnInstructionsTask.Result.Item1, returnInstructionsTask.Result.Item2, ConfigProperties.ReturnInstructions, this);
        }

        /// <summary>
        /// Requires a listing duration, and a return period when returns are accepted; a failure
        /// opens the Selling Details tab.
        /// </summary>
        public bool ValidateSellingDetails()
        {
            if (String.IsNullOrWhiteSpace(SelectedListingDuration.Value))
            {
                TabControlSelectedIndex = (int) TabControls.SellingDetails;
                MessageBox.Show("No listing duration selected.", "Select Listing Duration", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            // The nullable comparison is lifted: a null NullableIntValue is not equal to 0, so
            // only an explicit 0 triggers this message.
            if (ReturnsAccepted.BoolValue && SelectedReturnDays.NullableIntValue == 0)
            {
                TabControlSelectedIndex = (int) TabControls.SellingDetails;
                MessageBox.Show("No returns period selected.", "Select Return Period", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Reconciles the combo choice with the stored bool before saving the five selling-detail
        /// properties concurrently.
        /// </summary>
        public async Task SaveSellingDetails()
        {
            var config = new Config(Username, Password);
            // A mismatch, or a reverted property, causes the combo's choice to be written back and
            // the property to be marked changed.
            if ((BuyerPaysReturnPostage.BoolValue != (SelectedReturnPostagePayer == "Buyer")) || BuyerPaysReturnPostage.IsReverted)
            {
                // bool.ToString gives "True" or "False", so that is the text the property stores.
                BuyerPaysReturnPostage.SetValueFromCode((SelectedReturnPostagePayer == "Buyer").ToString());
                BuyerPaysReturnPostage.HasChanges = true;
            }
            await Task.WhenAll(SaveProperty(SelectedListingDuration), SaveProperty(ReturnsAccepted), SaveProperty(SelectedReturnDays), SaveProperty(BuyerPaysReturnPostage), SaveProperty(ReturnInstructions));
        }

        /// <summary>
        /// After a revert the stored bool may differ from the combo, so the combo is reset to match
        /// it. The setter then writes the same bool back.
        /// </summary>
        public void OnBuyerPaysReturnPostageReverted(object sender, EventArgs e)
        {
            if (BuyerPaysReturnPostage.BoolValue != (SelectedReturnPostagePayer == "Buyer"))
            {
                SelectedReturnPostagePayer = BuyerPaysReturnPostage.BoolValue ? "Buyer" : "Seller";
            }
        }
        #endregion
        
        #region Shipping
        public InheritingProperty ArgosClickAndCollect { get; set; }
        public InheritingProperty CollectInPersonOnly { get; set; }
        public InheritingProperty OfferLocalCollection { get; set; }
        public InheritingProperty LocalCollectionCost { get; set; }
        public InheritingProperty UseShippingRateTables { get; set; }
        public InheritingProperty UseGlobalShipping { get; set; }
        public InheritingProperty DispatchTimeDays { get; set; }
        /// <summary>
        /// Holds the JSON list of ShippingOption records: FirstShippingOption first, then each
        /// entry of ShippingOptions. It is rebuilt from those rows on save.
        /// </summary>
        public InheritingProperty SerialisedShippingOptions { get; set; }
        public InheritingProperty ItemCountryCode { get; set; }
        public InheritingProperty ItemPostcode { get; set; }
        public InheritingProperty ItemCityCounty { get; set; }

        public ObservableCollection<ShippingType> ShippingTypes { get; set; }
        public ObservableCollection<DispatchTime> DispatchTimes { get; set; }
        public ObservableCollection<CountryDetailsType> Countries { get; set; }

        /// <summary>
        /// The first shipping row, kept apart from ShippingOptions. BuildShippingOptions creates it
        /// only once and updates it in place afterwards.
        /// </summary>
        public ShippingOptionViewModel FirstShippingOption { get; set; }

        /// <summary>
        /// Holds the second and later shipping rows only. Each rebuild replaces the whole
        /// collection.
        /// </summary>
        public ObservableCollection<ShippingOptionViewModel> ShippingOptions { get; set; }

        /// <summary>
        /// The records parsed from SerialisedShippingOptions during the last BuildShippingOptions.
        /// </summary>
        private List<ShippingOption> ConfigShippingOptions { get; set; }

        /// <summary>
        /// Any edit to a shipping row moves the serialised options to the current context level and
        /// marks them changed, so saving writes them at this level. AddShippingOption and
        /// RemoveShippingOption call it directly with null arguments.
        /// </summary>
        protected void OnShippingOptionPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            SerialisedShippingOptions.EntityLevelManager.EntityType = SerialisedShippingOptions.EntityLevelManager.CurrentContextEntityType;

            SerialisedShippingOptions.HasChanges = true;
        }

        /// <summary>
        /// Reloads the serialised options from the level the reverted property now points at. It
        /// replaces the property, rebuilds the rows and marks the result for saving.
        /// </summary>
        public async void OnReverted(object sender, EventArgs e)
        {
            var serialisedShippingOptionsTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.ShippingOptions, SerialisedShippingOptions.EntityLevelManager.EntityType, CategoryId, SubcategoryId, ProductId);
            await Task.WhenAll(serialisedShippingOptionsTask);
            SerialisedShippingOptions        = new InheritingProperty(serialisedShippingOptionsTask.Result.Item1, serialisedShippingOptionsTask.Result.Item2, ConfigProperties.ShippingOptions, this);
            // The handler is attached to the new instance because the old property, which held the
            // previous subscription, is discarded here.
            SerialisedShippingOptions.IsReverted = true;
            SerialisedShippingOptions.OnReverted += OnReverted;
            // Regex.Unescape turns backslash escape sequences in the stored text back into
            // characters before the text is parsed as JSON. A null value is passed through
            // unchanged.
            SerialisedShippingOptions.SetValueFromCode(SerialisedShippingOptions.Value == null ? null : Regex.Unescape(SerialisedShippingOptions.Value));

            await BuildShippingOptions();


            // This must come after BuildShippingOptions, because that method clears HasChanges at
            // its end.
            SerialisedShippingOptions.HasChanges = true;
        }

        /// <summary>
        /// Builds the fixed shipping-type and dispatch-time lists, then reads eleven shipping
        /// settings and the country list in parallel. It wraps the settings as properties and
        /// finally turns the stored options into rows.
        /// </summary>
        private async Task ConfigureShipping()
        {
            ShippingTypes = new ObservableCollection<ShippingType>();
            ShippingTypes.Add(new ShippingType { IsCollectInPersonType = false, Description = "Flat: same cost to all buyers" });
            ShippingTypes.Add(new ShippingType { IsCollectInPersonType = true,  Description = "No postage: local collection only" });
            DispatchTimes = new ObservableCollection<DispatchTime>();
            // The -1 entry is a placeholder; ValidateShipping rejects a dispatch time of -1.
            DispatchTimes.Add(new DispatchTime { Days = -1, Description = "Select a dispatch time" });
            DispatchTimes.Add(new DispatchTime { Days = 0,  Description = "Same working day" });
            DispatchTimes.Add(new DispatchTime { Days = 1,  Description = "1 working day" });
            DispatchTimes.Add(new DispatchTime { Days = 2,  Description = "2 working days" });
            DispatchTimes.Add(new DispatchTime { Days = 3,  Description = "3 working days" });
            DispatchTimes.Add(new DispatchTime { Days = 4,  Description = "4 working days" });
            DispatchTimes.Add(new DispatchTime { Days = 5,  Description = "5 working days" });
            DispatchTimes.Add(new DispatchTime { Days = 10, Description = "10 working days" });
            DispatchTimes.Add(new DispatchTime { Days = 15, Description = "15 working days" });
            DispatchTimes.Add(new DispatchTime { Days = 20, Description = "20 working days" });
            DispatchTimes.Add(new DispatchTime { Days = 30, Description = "30 working days" });

            var config = new Config(Username, Password);
            var argosClickAndCollectTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.ArgosClickAndCollect, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var collectInPersonOnlyTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.CollectInPersonOnly, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var useShippingRateTablesTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.UseShippingRateTables, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var dispatchTimeDaysTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.DispatchTimeDays, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var useGlobalShippingTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.UseGlobalShipping, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var offerLocalCollectionTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.OfferLocalCollection, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var localCollectionCostTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.LocalCollectionCost, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var serialisedShippingOptionsTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.ShippingOptions, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            List<CountryDetailsType> countriesList = null;
            // GetCountries is synchronous, so it runs on the thread pool alongside the
            // configuration reads.
            var countriesListTask = Task.Run(() => countriesList = Ebay.GetCountries());
            var itemCountryCodeTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.ItemCountryCode, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var itemPostcodeTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.ItemPostcode, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            var itemCityCountyTask = EbayConfig.GetWithInheritedLevel(ConfigProperties.ItemCityCounty, CurrentContextEntityType, CategoryId, SubcategoryId, ProductId);
            
            // The country task is awaited with the reads, so countriesList is filled before it is
            // copied below.
            await Task.WhenAll(
                argosClickAndCollectTask,
                collectInPersonOnlyTask,
                useShippingRateTablesTask,
                offerLocalCollectionTask,
                localCollectionCostTask,
                useGlobalShippingTask,
                dispatchTimeDaysTask,
                serialisedShippingOptionsTask,
                countriesListTask,
                itemCountryCodeTask,
                itemPostcodeTask,
                itemCityCountyTask
            );

            ArgosClickAndCollect       = new InheritingProperty(argosClickAndCollectTask.Result.Item1, argosClickAndCollectTask.Result.Item2, ConfigProperties.ArgosClickAndCollect, this);
            CollectInPersonOnly        = new InheritingProperty(collectInPersonOnlyTask.Result.Item1, collectInPersonOnlyTask.Result.Item2, ConfigProperties.CollectInPersonOnly, this);
            UseShippingRateTables      = new InheritingProperty(useShippingRateTablesTask.Result.Item1, useShippingRateTablesTask.Result.Item2, ConfigProperties.UseShippingRateTables, this);
            DispatchTimeDays           = new InheritingProperty(dispatchTimeDaysTask.Result.Item1, dispatchTimeDaysTask.Result.Item2, ConfigProperties.DispatchTimeDays, this);
            UseGlobalShipping          = new InheritingProperty(useGlobalShippingTask.Result.Item1, useGlobalShippingTask.Result.Item2, ConfigProperties.UseGlobalShipping, this);
            OfferLocalCollection       = new InheritingProperty(offerLocalCollectionTask.Result.Item1, offerLocalCollectionTask.Result.Item2, ConfigProperties.OfferLocalCollection, this);
            LocalCollectionCost        = new InheritingProperty(localCollectionCostTask.Result.Item1, localCollectionCostTask.Result.Item2, ConfigProperties.LocalCollectionCost, this);
            SerialisedShippingOptions  = new InheritingProperty(serialisedShippingOptionsTask.Result.Item1, serialisedShippingOptionsTask.Result.Item2, ConfigProperties.ShippingOptions, this);
            ItemCountryCode            = new InheritingProperty(itemCountryCodeTask.Result.Item1, itemCountryCodeTask.Result.Item2, ConfigProperties.ItemCountryCode, this);
            ItemPostcode               = new InheritingProperty(itemPostcodeTask.Result.Item1, itemPostcodeTask.Result.Item2, ConfigProperties.ItemPostcode, this);
            ItemCityCounty             = new InheritingProperty(itemCityCountyTask.Result.Item1, itemCityCountyTask.Result.Item2, ConfigProperties.ItemCityCounty, this);
            Countries                  = new ObservableCollection<CountryDetailsType>();
            foreach (var country in countriesList)
            {
                Countries.Add(country);
            }

            // Subscribed so that reverting the shipping options reloads them through OnReverted.
            SerialisedShippingOptions.OnReverted += OnReverted;
            // A null stored value stays null; any other value is unescaped before
            // BuildShippingOptions parses it.
            if (SerialisedShippingOptions.Value == null)
            {
                SerialisedShippingOptions.SetValueFromCode(null);
            }
            else
            {
                SerialisedShippingOptions.SetValueFromCode(Regex.Unescape(SerialisedShippingOptions.Value));
            }

            await BuildShippingOptions();
        }

        /// <summary>
        /// Turns SerialisedShippingOptions into rows. The first record goes to FirstShippingOption
        /// and each later record gets a new ShippingOptionViewModel in ShippingOptions. Each row's
        /// PropertyChanged is wired to mark the options as changed.
        /// </summary>
        private async Task BuildShippingOptions()
        {
            ConfigShippingOptions?.Clear();
            // Blank text, or "null" in any letter case, means no stored options.
            if (string.IsNullOrWhiteSpace(SerialisedShippingOptions.Value) || SerialisedShippingOptions.Value.ToLower() == "null")
            {
                // Falls back to one default record with id 0, so a first row always exists. Id 0
                // fails ValidateShipping until a service is chosen.
                ConfigShippingOptions = new List<ShippingOption>() { new ShippingOption() { FreeShipping = false, Cost = 0.0m, Id = 0 } };
            }
            else
            {
                ConfigShippingOptions = IXTETOR.Helpers.DeserialiseFromJson<List<ShippingOption>>(SerialisedShippingOptions.Value);
            }

            ShippingOptions?.Clear();

            // ShippingOptions raises no notification of its own, so the new collection is
            // announced explicitly.
            ShippingOptions = new ObservableCollection<ShippingOptionViewModel>();
            OnPropertyChanged(nameof(ShippingOptions));

            // An empty parsed list creates no rows and leaves FirstShippingOption as it was.
            foreach (var shippingOption in ConfigShippingOptions)
            {
                // The comparison is by reference to the first element, so only that record takes
                // the first-row path.
                if (shippingOption == ConfigShippingOptions.First())
                {
                    // FirstShippingOption is created, and its handler attached, only on the first
                    // build.
                    if (FirstShippingOption == null)
                    {
                        FirstShippingOption = new ShippingOptionViewModel()
                                              {
                                                  FreeShipping                     = shippingOption.FreeShipping,
                                                  Cost                             = shippingOption.Cost,
                                                  Id                               = shippingOption.Id,
                                                  ShippingOptionsListCollectionView = await GetEbayShippingOptionsCollectionView()
                                              };
                        FirstShippingOption.PropertyChanged += OnShippingOptionPropertyChanged;
                    }
                    else
                    {
                        // Later builds update the existing first row in place. Each setter raises
                        // PropertyChanged and so marks the options changed; the reset at the end
                        // of this method undoes that.
                        FirstShippingOption.Cost         = shippingOption.Cost;
                        FirstShippingOption.FreeShipping = shippingOption.FreeShipping;
                        FirstShippingOption.Id           = shippingOption.Id;
                    }
                }
                else
                {
                    // Each later row gets its own freshly fetched service view.
                    var shippingOptionViewModel = new ShippingOptionViewModel()
                                                  {
                                                      FreeShipping                      = shippingOption.FreeShipping,
                                                      Cost                              = shippingOption.Cost,
                                                      Id                                = shippingOption.Id,
                                                      ShippingOptionsListCollectionView = await GetEbayShippingOptionsCollectionView()
                                                  };

                    shippingOptionViewModel.PropertyChanged += OnShippingOptionPropertyChanged;

                    ShippingOptions.Add(shippingOptionViewModel);
                }
            }

            // Clears the changes flagged by the row updates above, so loading or rebuilding is not
            // saved as an edit.
            SerialisedShippingOptions.HasChanges = false;
        }

        /// <summary>
        /// Adds a blank extra row with id 0 and no cost. ValidateShipping rejects it until both are
        /// filled in.
        /// </summary>
        public async Task AddShippingOption()
        {
            var shippingOptionViewModel = new ShippingOptionViewModel()
                                          {
                                              FreeShipping = null,
                                              Cost = null,
                                              Id = 0,
                                              ShippingOptionsListCollectionView = await GetEbayShippingOptionsCollectionView()
                                          };
            shippingOptionViewModel.PropertyChanged += OnShippingOptionPropertyChanged;
            ShippingOptions.Add(shippingOptionViewModel);
            // Adding to the collection raises no row PropertyChanged, so the options are marked
            // changed directly.
            OnShippingOptionPropertyChanged(this, null);
        }
        
        /// <summary>
        /// Removing a row raises no row event either, so the change is flagged directly.
        /// </summary>
        public void RemoveShippingOption(ShippingOptionViewModel shippingOptionViewModel)
        {
            ShippingOptions.Remove(shippingOptionViewModel);
            OnShippingOptionPropertyChanged(this, null);
        }

        /// <summary>
        /// Fetches the domestic shipping services on the thread pool and wraps them in a new view.
        /// Each call makes a separate view for one row.
        /// </summary>
        private async Task<ListCollectionView> GetEbayShippingOptionsCollectionView()
        {
            List<ShippingServiceDetailsType> shippingServices = null;
            await Task.Run(() => shippingServices = Ebay.GetShippingMethodsDomestic());
            var view = new ListCollectionView(shippingServices);

            // Groups the services by their ShippingCategory property for display.
            view.GroupDescriptions.Add(new PropertyGroupDescription("ShippingCategory"));
            return view;
        }

        /// <summary>
        /// Checks, in order: the first row's service, every extra row's service and cost, the
        /// dispatch time, the country, the city or county, and the postcode. The first failure
        /// opens the Shipping tab and shows one message.
        /// </summary>
        public bool ValidateShipping()
        {
            // Shipping Service
            if (FirstShippingOption.Id == 0)
            {
                TabControlSelectedIndex = (int) TabControls.Shipping;
                MessageBox.Show("No shipping method selected.", "Select Shipping Method", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            foreach (var shippingOption in ShippingOptions)
            {
                if (shippingOption.Id == 0)
                {
                    TabControlSelectedIndex = (int)TabControls.Shipping;
                    MessageBox.Show("Select a shipping method.", "Select Shipping Method", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }

                if (!shippingOption.Cost.HasValue)
                {
                    TabControlSelectedIndex = (int)TabControls.Shipping;
                    MessageBox.Show("Enter a shipping cost.", "Enter Shipping Cost", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    return false;
                }
            }

            // -1 is the "Select a dispatch time" placeholder added in ConfigureShipping.
            if (DispatchTimeDays.NullableIntValue == -1)
            {
                TabControlSelectedIndex = (int) TabControls.Shipping;
                MessageBox.Show("No dispatch time selected.", "Select Dispatch Time", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            // The country is only checked for null, while the city and postcode below must also be
            // non-blank.
            if (ItemCountryCode.Value == null)
            {
                TabControlSelectedIndex = (int) TabControls.Shipping;
                MessageBox.Show("Please select a country.", "Select Country", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                return false;
            }

            if (String.IsNullOrWhiteSpace(ItemCityCounty.Value))
            {
                TabControlSelectedIndex = (int) TabControls.Shipping;
                MessageBox.Show("City, County cannot be blank.", "Enter City, County", MessageBoxButtons.OK,
                                MessageBoxIcon.Hand);
                return false;
            }

            if (String.IsNullOrWhiteSpace(ItemPostcode.Value))
            {
                TabControlSelectedIndex = (int) TabControls.Shipping;
                MessageBox.Show("Postcode cannot be blank.", "Enter Postcore", MessageBoxButtons.OK,
                                MessageBoxIcon.Hand);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Rebuilds SerialisedShippingOptions from the current rows, then saves all eleven shipping
        /// properties concurrently.
        /// </summary>
        public async Task SaveShippingOptions()
        {
            var config = new Config(Username, Password);

            // With collection in person only, the stored options are cleared to null.
            // BuildShippingOptions later reads null as a single default row.
            if (CollectInPersonOnly.BoolValue)
            {
                SerialisedShippingOptions.SetValueFromCode(null);
            }
            else
            {
                var configShippingOptions = new List<ShippingOption>();

                // The first row is written first, matching BuildShippingOptions, which treats the
                // first record as FirstShippingOption when reading it back.
                configShippingOptions.Add(new ShippingOption { Id           = FirstShippingOption.Id, 
                                                               Cost         = FirstShippingOption.Cost, 
                                                               FreeShipping = FirstShippingOption.FreeShipping });

                foreach (var shippingOption in ShippingOptions)
                {
                    configShippingOptions.Add(new ShippingOption { Id           = shippingOption.Id, 
                                                                   Cost         = shippingOption.Cost, 
                                                                   FreeShipping = shippingOption.FreeShipping });
                }
                  
                SerialisedShippingOptions.SetValueFromCode(IXTETOR.Helpers.SerialiseToJson(configShippingOptions));
            }

            await Task.WhenAll(SaveProperty(ArgosClickAndCollect),
                               SaveProperty(CollectInPersonOnly),
                               SaveProperty(UseShippingRateTables),
                               SaveProperty(DispatchTimeDays),
                               SaveProperty(UseGlobalShipping),
                               SaveProperty(OfferLocalCollection),
                               SaveProperty(LocalCollectionCost),
                               SaveProperty(SerialisedShippingOptions),
                               SaveProperty(ItemCountryCode),
                               SaveProperty(ItemPostcode),
                               SaveProperty(ItemCityCounty));
        }
        #endregion

        /// <summary>
        /// One level in the category chain: its current pick (ValueProperty), the categories it can
        /// choose from, and flags saying whether it is a leaf or needs a deeper pick.
        /// </summary>
        public class CategoryRow : INotifyPropertyChanged
        {
            private bool _isLeafCategory;
            private bool _promptForSubcategory;
            public InheritingProperty ValueProperty { get; set; }
            public EbaySettingsViewModel Parent { get; set; }
            public EntityLevelManager EntityLevelManager { get; set; }
            /// <summary>
            /// The choices offered in this row. For the root row these are RootCategories; for
            /// deeper rows, the children of the row above.
            /// </summary>
            public List<CategoryType> SiblingCategories { get; set; }
            /// <summary>
            /// The level the row's value was loaded from. CategoryChanged uses the current context
            /// level for rows it adds.
            /// </summary>
            public EntityTypes OriginalEntityType { get; set; }
            public EntityTypes CurrentContextEntityType { get; set; }
            
            public EntityTypes EntityType { get; set; }

            /// <summary>
            /// Raises PropertyChanged on each set, so the view can react when CategoryChanged or
            /// RebuildCategoryList flips the flag.
            /// </summary>
            public bool IsLeafCategory
            {
                get => _isLeafCategory;
                set
                {
                    _isLeafCategory = value;
                    OnPropertyChanged();
                }
            }

            public bool PromptForSubcategory
            {
                get => _promptForSubcategory;
                set
                {
                    _promptForSubcategory = value;
                    OnPropertyChanged();
                }
            }

            /// <summary>
            /// The default property has no value, belongs to the Global level and is marked
            /// unchanged. Rows made by RebuildCategoryList and CategoryChanged replace it with
            /// their own property and subscribe this row's OnReverted to that property.
            /// </summary>
            public CategoryRow(EbaySettingsViewModel parent)
            {
                Parent = parent;

                EntityLevelManager = new EntityLevelManager();
                ValueProperty = new InheritingProperty(null, EntityTypes.Global, EbayCategoryId, Parent);
                ValueProperty.OnReverted += OnReverted;
                ValueProperty.HasChanges = false;
            }

            public event PropertyChangedEventHandler PropertyChanged;

            [NotifyPropertyChangedInvocator]
            protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            }

            /// <summary>
            /// Rebuilds the whole chain from this row's value and level with isReverted set to
            /// true. The returned task is not awaited, so the handler returns before the rebuild
            /// finishes.
            /// </summary>
            public void OnReverted(object sender, EventArgs e)
            {
                Parent.RebuildCategoryList(ValueProperty.Value, ValueProperty.EntityLevelManager.EntityType, true);
            }
        }
    }
}
