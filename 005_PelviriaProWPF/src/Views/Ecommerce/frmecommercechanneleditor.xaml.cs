/*
 * Edits one e-commerce channel queue in a WPF dialog. The constructor loads the queue through a
 * view model on a tracking data context and decrypts its stored secrets into the password boxes;
 * Window_Loaded then enables the channel-type handler and, for eBay channels, pulls the remote
 * eBay settings. The OK handler validates, encrypts, adds or updates the queue, pushes eBay
 * settings and allowed entities, and notifies the server. Validate runs local field checks, then
 * remote subscription checks, then eBay checks, and the eBay settings and stock check buttons
 * reuse it with the selling-option check turned off. The link button obtains an API token that is
 * held in EbayAPIToken until OK or the settings button writes it to the remote configuration.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using System.Web;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using IXTETOR;
using IXTETOR.db;
using static IXTETOR.ECommerce;
using static IXTETOR.Security;
using IXTETOR.Web;
using Pelviria.Ebay;
using Pelviria.Pro.WPF.ViewModels.ECommerce;
using Pelviria.Shared;
using Pelviria.Shared.Licensing;
using Pelviria.WebServices.Ebay.Config.Proxy;
using Unity;
using Pelviria.Ebay.Common;
using Config = Pelviria.WebServices.Ebay.Config.Proxy.Config;
using EbayConfig = Pelviria.Ebay.Common.Config;
using Pelviria.Pro.WPF.ECommerce;

namespace Pelviria.Pro.WPF.Views.Ecommerce
{
    /// <summary>
    /// Interaction logic for frmECommerceChannelEditor.xaml
    /// </summary>
    public partial class frmECommerceChannelEditor
    {
        #region Members - Properties
        /// <summary>
        /// Zero means a new channel. After a successful OK it holds the saved entity's Id, so
        /// callers can read it once DialogResult is true.
        /// </summary>
        public int QueueId { get; set; }
        /// <summary>
        /// The token comes from btnLinkEbay_Click or from remote config in Window_Loaded. An empty
        /// token makes Validate fail for eBay channels, and SetupEbayUIControls treats it as not
        /// linked.
        /// </summary>
        public string EbayAPIToken { get; set; }
        /// <summary>
        /// Set from the sandbox flag when an eBay channel is chosen or loaded, then possibly
        /// replaced by the remotely stored value. Written back by SaveEbaySettings and
        /// btnEbaySettings_Click.
        /// </summary>
        public string EbayServerUrl { get; set; }
        public string EbayPictureServerUrl { get; set; }
        #endregion

        #region Members - Fields
        /// <summary>
        /// The constructor decrypts with this key and vector pair and btnOK_Click encrypts with the
        /// same pair. Changing either makes previously stored HttpPassword and PrivateKey values
        /// undecryptable.
        /// </summary>
        readonly byte[] AesKey = new byte[32];
        readonly byte[] AesVector = new byte[16];

        /// <summary>
        /// Null until btnEbaySettings_Click builds it. While it is null, Validate rejects eBay
        /// channels unless the selling-option check is skipped, and SaveEbaySettings skips the
        /// settings save.
        /// </summary>
        private EbaySettingsViewModel EbaySettingsViewModel;
        /// <summary>
        /// False until Window_Loaded. Until then ddlChannelType_SelectionChanged returns at once,
        /// so selection changes raised while the form binds its data do not clear the URI or reset
        /// queue flags.
        /// </summary>
        private bool Initialised;
        /// <summary>
        /// Decides between Queues.Add and Queues.Update on OK. It also decides whether
        /// Window_Loaded defaults auto-retry to on.
        /// </summary>
        private readonly FormCreateReasons CreateReason;
        public ECommerceChannelEditorViewModel ViewModel;
        /// <summary>
        /// One tracking context is shared by the view model, Queues.Add/Update, entity name lookups
        /// and SetEntityNames. Everything the form saves therefore goes through the same context.
        /// </summary>
        PelviriaEntities ctx;
        #endregion

        #region Constructor(s)
        /// <summary>
        /// Pass 0 to create a channel, or an existing queue Id to edit one. The view model loads or
        /// creates the EcommerceQueue entity that the rest of the form binds to.
        /// </summary>
        public frmECommerceChannelEditor(int QueueId)
        {
            InitializeComponent();

            // The stock check button is shown only when the build flags have the 512 bit set;
            // otherwise it keeps its XAML visibility.
            if ((IXTETOR.Config.BuildClient & 512) == 512)
            {
                btnEbayStockCheck.Visibility = Visibility.Visible;
            }

            Height = 471;

            // A zero Id is the only thing that marks the form as New. Validate's duplicate checks
            // also key off QueueId being 0.
            CreateReason = QueueId == 0 ? FormCreateReasons.New : FormCreateReasons.Edit;

            this.QueueId = QueueId;

            ctx = RenvaTraConnector.ContextWithTracking();

            ViewModel = new ECommerceChannelEditorViewModel(QueueId, ctx);

            DataContext = ViewModel;

            lbEntities.ItemsSource = ViewModel.PelviriaEntityItems;

            // A null stored value means nothing was saved, so the password box keeps its empty
            // default.
            var aes = new SimpleAES(AesKey, AesVector);
            if (ViewModel.EcommerceQueue.HttpPassword != null)
            {
                txtHttpPassword.Password = aes.DecryptString(ViewModel.EcommerceQueue.HttpPassword);
            }
            // The confirmation boxes are prefilled with the decrypted values so Validate's match
            // checks pass unless the user edits one box.
            txtConfirmPassword.Password = txtHttpPassword.Password;

            if (ViewModel.EcommerceQueue.PrivateKey != null)
            {
                txtPrivateKey.Password = aes.DecryptString(ViewModel.EcommerceQueue.PrivateKey);
            }
            txtConfirmPrivateKey.Password = txtPrivateKey.Password;

            tiEbay.Visibility = Visibility.Collapsed;
            // A null SelectedValue is treated as 0, which is not the eBay type, so the eBay tab
            // stays collapsed.
            if ((int)(ddlChannelType.SelectedValue ?? 0) == (int)SubscriptionTypes.EbayConnector)
            {
                tiEbay.Visibility = Visibility.Visible;
            }
        }

        public frmECommerceChannelEditor()
        {
            // CreateReason is never assigned on this path, so it still holds its default value.
            // The check is therefore true and the constructor throws before InitializeComponent.
            if (CreateReason == default(FormCreateReasons))
            {
                throw new Exception("You must call the overloaded constructor that specifies a QueueId.");
            }

            InitializeComponent();
        }


        #endregion

        #region Methods - Event Handler(s)

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Runs in this order: validate, encrypt secrets into the entity, add or update, save eBay
        /// settings, write allowed entities, refresh QueueId, notify the server, close. Any failed
        /// validation leaves the form open with nothing saved.
        /// </summary>
        private async void btnOK_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // The finally block resets the cursor on every exit, including the early return
                // after a failed validation.
                Mouse.OverrideCursor = Cursors.Wait;

                if (!Validate())
                {
                    return;
                }

                // Encrypt passwords.
                var aes = new SimpleAES(AesKey, AesVector);
                // Both values are re-encrypted on every save, including an empty private key. This
                // keeps the stored form consistent with what the constructor decrypts.
                ViewModel.EcommerceQueue.HttpPassword = aes.EncryptToString(txtHttpPassword.Password);
                ViewModel.EcommerceQueue.PrivateKey = aes.EncryptToString(txtPrivateKey.Password);
                // Only trailing whitespace is removed from the stored username; leading whitespace
                // is kept.
                ViewModel.EcommerceQueue.HttpUsername = ViewModel.EcommerceQueue.HttpUsername.TrimEnd();

                if (CreateReason == FormCreateReasons.New)
                {
                    Queues.Add(ViewModel.EcommerceQueue, ctx);
                }
                else
                {
                    Queues.Update(ViewModel.EcommerceQueue, ctx);
                }

                // For non-eBay channels this returns immediately. For eBay channels it writes to
                // remote config using the username and password from the text boxes.
                await SaveEbaySettings();

                UpdateAllowedEntities();
                // QueueId is read back from the entity after Add or Update, and that value is what
                // NotifyServerQueueChanged receives.
                QueueId =ViewModel.EcommerceQueue.Id;
                Queues.NotifyServerQueueChanged(QueueId , ctx);
                // Setting DialogResult tells a ShowDialog caller that the channel was saved.
                DialogResult = true;

                Close();
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        /// <summary>
        /// Pushes eBay URLs, token and email list to remote config, then saves the default selling
        /// options if they were loaded. The credentials are the form's current username and
        /// password, which may differ from those stored before this edit.
        /// </summary>
        private async Task SaveEbaySettings()
        {
            // save these now, as they config passwords might be different to those in the settings tab.
            if (((int?)ddlChannelType.SelectedValue).GetValueOrDefault() != (int)SubscriptionTypes.EbayConnector)
            {
                return;
            }
            
            {
                var ebayConfig = new Config(txtHttpUsername.Text, txtHttpPassword.Password);
                await Task.WhenAll(ebayConfig.Set(EbayConfig.EbayServerUrl, EbayServerUrl),
                    ebayConfig.Set(EbayConfig.EbayPictureServerUrl, EbayPictureServerUrl),
                    ebayConfig.Set(EbayConfig.ApiToken, EbayAPIToken),
                    ebayConfig.Set(EbayConfig.EmailNotificationList,
                        txtEbayEmailRecipients.Text.Replace(" ", string.Empty)));
            }

            // Selling options exist only if the settings button was used in this session.
            // Otherwise nothing is saved for them.
            if (EbaySettingsViewModel != null)
            {
                await EbaySettingsViewModel.Save();
            }
        }

        /// <summary>
        /// Checks run in a fixed order and stop at the first failure. Each failure selects the
        /// relevant tab, shows a message, usually focuses the field and returns false. Passing
        /// false skips only the eBay default selling options check, for callers that open those
        /// settings themselves. On success for eBay channels it also registers the token with
        /// EbayClassManager.
        /// </summary>
        private bool Validate(bool validateeBaySellingOptions = true)
        {
            if(string.IsNullOrWhiteSpace(txtDescription.Text))
            {
                tabControl.SelectedItem = tiChannel;
                MessageBox.Show("Description is required", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtDescription.Focus();
                return false;
            }

            // Duplicate description and username checks apply only to new channels, so an edited
            // channel may keep its own description.
            if (QueueId == 0)
            {
                if (Queues.Exists(txtDescription.Text))
                {
                    tabControl.SelectedItem = tiChannel;
                    MessageBox.Show("A channel already exists with this description", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                    txtDescription.Focus();
                    return false;
                }
            }

            if(string.IsNullOrWhiteSpace(txtUri.Text))
            {
                tabControl.SelectedItem = tiChannel;
                MessageBox.Show("Remote URL is required", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtUri.Focus();
                return false;
            }

            if(string.IsNullOrWhiteSpace(txtSendDelay.Text))
            {
                tabControl.SelectedItem = tiChannel;
                MessageBox.Show("Send Delay is required", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtSendDelay.Focus();
                return false;
            }

            // A non-integer such as "abc" is rejected here before Convert.ToInt32 could throw in
            // the range check below.
            if(txtSendDelay.Text.IsInteger() == false)
            {
                tabControl.SelectedItem = tiChannel;
                MessageBox.Show("Send Delay must be a whole number between 0 and 300000", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtSendDelay.Focus();
                return false;
            }

            // For example, "500000" passes the integer check but fails here, while "0" and
            // "300000" are both accepted.
            if(Convert.ToInt32(txtSendDelay.Text) < 0 || Convert.ToInt32(txtSendDelay.Text) > 300000)
            {
                tabControl.SelectedItem = tiChannel;
                MessageBox.Show("Send Delay must be between 0 and 300000", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtSendDelay.Focus();
                return false;
            }

            if(string.IsNullOrWhiteSpace(txtRetryDelay.Text))
            {
                tabControl.SelectedItem = tiChannel;
                MessageBox.Show("Retry Delay is required", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtRetryDelay.Focus();
                return false;
            }

            if(txtRetryDelay.Text.IsInteger() == false)
            {
                tabControl.SelectedItem = tiChannel;
                MessageBox.Show("Retry Delay must be a whole number between 0 and 3600", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtRetryDelay.Focus();
                return false;
            }

            // The effective lower bound is 15 seconds: "14" is rejected and "15" is accepted.
            if(Convert.ToInt32(txtRetryDelay.Text) < 15 || Convert.ToInt32(txtRetryDelay.Text) > int.MaxValue)
            {
                tabControl.SelectedItem = tiChannel;
                MessageBox.Show($"Retry Delay must be between 15 and {int.MaxValue}", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtRetryDelay.Focus();
                return false;
            }

            // Compares the raw password box contents, so trailing spaces count toward the match.
            if(txtHttpPassword.Password != txtConfirmPassword.Password)
            {
                tabControl.SelectedItem = tiSecurity;
                MessageBox.Show("Password confirmation does not match", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtHttpPassword.Focus();
                return false;
            }

            if(txtPrivateKey.Password != txtConfirmPrivateKey.Password)
            {
                tabControl.SelectedItem = tiSecurity;
                MessageBox.Show("Private Key confirmation does not match", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtPrivateKey.Focus();
                return false;
            }

            // This null check must stay ahead of the cast of SelectedItem further down, which
            // depends on it.
            if(ddlChannelType.SelectedItem == null)
            {
                tabControl.SelectedItem = tiChannel;
                MessageBox.Show("No channel type selected.", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                ddlChannelType.Focus();
                return false;
            }

            if(string.IsNullOrWhiteSpace(txtHttpUsername.Text))
            {
                tabControl.SelectedItem = tiSecurity;
                MessageBox.Show("Username is required.", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtHttpUsername.Focus();
                return false;
            }

            // Uses IsNullOrWhiteSpace, so a password made only of spaces is rejected.
            if(string.IsNullOrWhiteSpace(txtHttpPassword.Password))
            {
                tabControl.SelectedItem = tiSecurity;
                MessageBox.Show("Password is required.", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                txtHttpPassword.Focus();
                return false;
            }

            if(QueueId == 0)
            {
                if(Queues.ExistsByUsername(txtHttpUsername.Text))
                {
                    tabControl.SelectedItem = tiSecurity;
                    MessageBox.Show("A channel already exists with this subscription username", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                    txtHttpUsername.Focus();
                    return false;
                }
            }

            // The remote checks from here on run on every call, including calls made by the eBay
            // settings and stock check buttons. They need the website proxy to be reachable.
            var proxy = IoC.Container.Resolve<IPelviriaWebsiteSecurityProxy>();

                // client does not have private api, so it must have a subscription, verify it.
                if(!proxy.AuthenticateUserAgainstPelviriaWebsite(txtHttpUsername.Text, txtHttpPassword.Password))
                {
                    tabControl.SelectedItem = tiSecurity;
                    MessageBox.Show($"Subscription username and/or password is invalid.{System.Environment.NewLine}{System.Environment.NewLine}" +
                                    "The Subscription username and password are the ones you were emailed when you purchased your subscription.", "Invalid username or password.", MessageBoxButton.OK, MessageBoxImage.Hand);
                    txtHttpUsername.Focus();
                    return false;
                }

                // SelectedItem was already checked for null above, so channelType is non-null
                // here.
                var channelType = (ECommerceChannelEditorViewModel.ComboBoxPairs)ddlChannelType.SelectedItem;

                // The subscription must match the channel type chosen in the drop-down, which is
                // checked by its numeric Value.
                if (!IXTETOR.Subscriptions.CheckSubscriptionIsOfType(txtHttpUsername.Text, channelType.Value))
                {
                    tabControl.SelectedItem = tiSecurity;
                    MessageBox.Show($"The subscription associated with this username and password is not for the selected channel type.{System.Environment.NewLine}{System.Environment.NewLine}" +
                                    "Please select the correct channel type on the General Settings tab.", "Wrong Channel Type.", MessageBoxButton.OK, MessageBoxImage.Hand);
                    txtHttpUsername.Focus();
                    return false;
                }

                // The subscription must also be bound to the server Guid this client is connected
                // to.
                if(!IXTETOR.Subscriptions.SubscriptionHasServerGuid(txtHttpUsername.Text, IXTETOR.Config.ServerGuid))
                {
                    tabControl.SelectedItem = tiSecurity;
                    MessageBox.Show("The subscription associated with this username and password is not for the Pelviria Server you are connected to." + System.Environment.NewLine + System.Environment.NewLine +
                        "Either connect to the Pelviria Server that you purchased this subscription for, or contact Pelviria Technical Support if you have recently moved or restored your Pelviria Server.", "Wrong Pelviria Server.", MessageBoxButton.OK, MessageBoxImage.Hand);
                    txtHttpUsername.Focus();
                    return false;
                }

                DateTime expiry = PelviriaLicensing.GetPelviriaChannelSubscriptionExpiryDate(channelType.Value, IXTETOR.Config.ServerGuid, IXTETOR.Config.PelviriaWebsitePK);

                var expiryChecker = new SubscriptionExpiryChecker();
                // The expiry date is looked up by channel type and server Guid;
                // SubscriptionExpiryChecker decides whether that date counts as expired.
                if(expiryChecker.IsExpired(expiry))
                {
                    tabControl.SelectedItem = tiSecurity;
                    MessageBox.Show("The subscription for this channel was either not found or has expired.", "Subscription Expired", MessageBoxButton.OK, MessageBoxImage.Hand);
                    txtHttpUsername.Focus();
                    return false;
                }

            if(((int?)ddlChannelType.SelectedValue).GetValueOrDefault() == (int)SubscriptionTypes.EbayConnector)
            {
                string[] emails = txtEbayEmailRecipients.Text.Replace(" ", string.Empty).Split(',');

                // Split never returns an empty array, so in practice this catches a single blank
                // entry.
                if(emails.Length == 0 || (emails.Length == 1 && string.IsNullOrWhiteSpace(emails[0])))
                {
                    tabControl.SelectedItem = tiEbay;
                    MessageBox.Show("Please specify at least one email recipient to receive eBay Connector warnings.", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                    txtEbayEmailRecipients.Focus();
                    return false;
                }

                foreach(string email in emails)
                {
                    if(!Helpers.IsEmailAddress(email))
                    {
                        tabControl.SelectedItem = tiEbay;
                        MessageBox.Show($"{email} is not a valid email address.", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                        txtEbayEmailRecipients.Focus();
                        return false;
                    }
                }

                // The token is set by the link button or loaded from remote config; typing into
                // the form cannot provide it.
                if(string.IsNullOrEmpty(EbayAPIToken))
                {
                    tabControl.SelectedItem = tiEbay;
                    MessageBox.Show("You need to link Pelviria to your eBay Account before you can proceed.", "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                    return false;
                }

                // Constructing the client is the connection test, and any exception from it counts
                // as a bad token or wrong server URLs.
                try
                {
                    // test set up;
                    Pelviria.Ebay.Ebay ebay = new Pelviria.Ebay.Ebay(EbayAPIToken, EbayServerUrl, EbayPictureServerUrl);
                }
                catch(Exception) 
                {
                    // can't connect, means token is bad, or urls are bad.
                    tabControl.SelectedItem = tiEbay;
                    MessageBox.Show($"Could not connect to eBay using the API Token Provided.{System.Environment.NewLine}{System.Environment.NewLine}" +
                                    $"Make sure the API Token is valid, and that you have selected the correct eBay Server URLs (Live or Sandbox)", 
                        "Validation Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                    return false;
                }

                if (validateeBaySellingOptions)
                {
                    // Fails when the settings view model was never created. It also fails when
                    // IsValid is false; a null IsValid does not fail here.
                    if (EbaySettingsViewModel == null || (!EbaySettingsViewModel?.IsValid) == true)
                    {
                        MessageBox.Show($"eBay Default Selling Options are not valid or have not been configured.", "eBay Default Selling Options",
                            MessageBoxButton.OK, MessageBoxImage.Hand);
                        tabControl.SelectedItem = tiEbay;
                        return false;
                    }
                }

                // Registers the token with the shared manager only once. Later validations find it
                // and skip the add.
                var manager = EbayClassManager.GetInstance();
                if(manager.GetEbayClass(EbayAPIToken) == null)
                {
                    manager.AddEbayClass(EbayAPIToken, EbayServerUrl, EbayPictureServerUrl);
                }
            }

            return true;
        }

        /// <summary>
        /// Rebuilds the queue's allowed entity list from the checked list box items and resolves
        /// each selected item Id through the shared context. If nothing is selected, an empty list
        /// is passed to SetEntityNames.
        /// </summary>
        private void UpdateAllowedEntities()
        {
            List<EcommerceEntityName> entityNames = new List<EcommerceEntityName>();
            foreach (ECommerceChannelEditorViewModel.PelviriaEntityItem entityItem in lbEntities.Items)
            {
                if(entityItem.IsSelected)
                {
                    var entityName = ECommerceEntityNames.Entity(entityItem.EntityItemId, ctx);
                    entityNames.Add(entityName);
                }
            }

            Queues.SetEntityNames(ViewModel.EcommerceQueue, entityNames, ctx);
        }

        /// <summary>
        /// Applies channel-type defaults. The plugin and eBay types force a fixed set of entities
        /// on and disable the private key group. eBay additionally locks the URI, auto-retry and
        /// entity list and fills in server URLs.
        /// </summary>
        private void ddlChannelType_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if(!Initialised)
            {
                return;
            }

            var channelType = (ECommerceChannelEditorViewModel.ComboBoxPairs)ddlChannelType.SelectedItem;

            // The private key group is re-enabled first, so switching away from a plugin or eBay
            // type unlocks it.
            gbPrivateKey.IsEnabled = true;

            // Entities are only switched on here, never off, so switching to another type
            // afterwards keeps them selected.
            if(channelType?.Value == (int)SubscriptionTypes.WooCommercePlugin || channelType?.Value == (int)SubscriptionTypes.EbayConnector)
            {
                foreach(ECommerceChannelEditorViewModel.PelviriaEntityItem item in ViewModel.PelviriaEntityItems)
                {
                    if(item.EntityName == "Product Categories" ||
                        item.EntityName == "Product Info" ||
                        item.EntityName == "Product Subcategories" ||
                        item.EntityName == "Products" ||
                        item.EntityName == "Tax Rates" ||
                        item.EntityName == "Product Info Images" ||
                        item.EntityName == "Product Published" ||
                        item.EntityName == "Product Un-published" ||
                        item.EntityName == "Product Stock Level Changed"
                        )
                    {
                        item.IsSelected = true;
                    }
                }

                gbPrivateKey.IsEnabled = false;
            }

            // The eBay branch returns early, so the reset block below runs only for non-eBay
            // types.
            if (channelType?.Value == (int)SubscriptionTypes.EbayConnector)
            {
                tiEbay.Visibility = Visibility.Visible;
                // The sandbox flag chooses between the test and live eBay API endpoints. The
                // queue's endpoint is set on the entity rather than on txtUri.
                if (IXTETOR.Config.Sandbox)
                {
                    EbayServerUrl = "https://api.sandbox.ebay.com/wsapi";
                    EbayPictureServerUrl = "https://api.sandbox.ebay.com/ws/api.dll";
                    ViewModel.EcommerceQueue.EndpointUri = "http://test-ebay-connector.example/api/Ebay";
                }
                else
                {
                    EbayServerUrl = "https://api.ebay.com/wsapi";
                    EbayPictureServerUrl = "https://api.ebay.com/ws/api.dll";
                    ViewModel.EcommerceQueue.EndpointUri = "https://ebay-connector.example/api/Ebay";
                }

                txtUri.IsReadOnly = true;
                cbAutoRetry.IsEnabled = false;
                // Auto-retry is turned off on the entity and its checkbox is disabled, so the user
                // cannot turn it back on.
                ViewModel.EcommerceQueue.AutoRetryEnabled = false;
                lbEntities.IsEnabled = false;
                return;
            }

            tiEbay.Visibility = Visibility.Collapsed;
            // The remote URL is cleared on every non-eBay selection, including the plugin type, so
            // the user must enter it again.
            txtUri.Text = string.Empty;
            txtUri.IsReadOnly = false;
            lbEntities.IsEnabled = true;
            cbAutoRetry.IsEnabled = true;
            ViewModel.EcommerceQueue.AutoRetryEnabled = true;
        }

        /// <summary>
        /// Sets Initialised first, so later selection changes are handled. For eBay channels it
        /// locks the controls as the selection handler does, and when credentials are present it
        /// loads stored eBay settings from remote config.
        /// </summary>
        private async void Window_Loaded(object sender, RoutedEventArgs e)
        {
            Initialised = true;

            var channelType = (ECommerceChannelEditorViewModel.ComboBoxPairs)ddlChannelType.SelectedItem;

            cbAutoRetry.IsEnabled = true;
            // New channels default to auto-retry on. The eBay branch below switches it off again.
            if (CreateReason == FormCreateReasons.New)
            {
                ViewModel.EcommerceQueue.AutoRetryEnabled = true;
            }

            if (channelType?.Value == (int)SubscriptionTypes.EbayConnector)
            {
                tiEbay.Visibility = Visibility.Visible;
                if(IXTETOR.Config.Sandbox)
                {
                    EbayServerUrl = "https://api.sandbox.ebay.com/wsapi";
                    EbayPictureServerUrl = "https://api.sandbox.ebay.com/ws/api.dll";
                }
                else
                {
                    EbayServerUrl = "https://api.ebay.com/wsapi";
                    EbayPictureServerUrl = "https://api.ebay.com/ws/api.dll";
                }

                // Unlike the selection handler, this path fills txtUri from the configured web
                // service base URL.
                txtUri.Text = IXTETOR.Config.PelviriaWebServiceEbayBaseUrl + "api/Ebay/";
                txtUri.IsReadOnly = true;
                lbEntities.IsEnabled = false;
                ViewModel.EcommerceQueue.AutoRetryEnabled = false;
                cbAutoRetry.IsEnabled = false;

                // Username and password are both present only when the constructor decrypted a
                // stored password or the user has already typed both. Without them the remote
                // settings cannot be read, and SetupEbayUIControls is not called here.
                if(!string.IsNullOrWhiteSpace(txtHttpUsername.Text) && !string.IsNullOrWhiteSpace(txtHttpPassword.Password))
                {
                    // its not a new channel, so try and load ebay stuff
                    var ebayConfig = new Config(txtHttpUsername.Text, txtHttpPassword.Password);

                    var serverUrl = ebayConfig.Get(EbayConfig.EbayServerUrl);
                    var pictureUrl = ebayConfig.Get(EbayConfig.EbayPictureServerUrl);
                    var apiToken = ebayConfig.Get(EbayConfig.ApiToken);
                    var notifyList = ebayConfig.Get(EbayConfig.EmailNotificationList);

                    // The four reads run concurrently and are awaited together. Results are read
                    // only after all of them complete.
                    await Task.WhenAll(serverUrl, pictureUrl, apiToken, notifyList);

                    // A literal "null" result keeps the value already set, so the sandbox or live
                    // default URL survives when nothing is stored remotely.
                    EbayServerUrl = serverUrl.Result == "null" ? EbayServerUrl : serverUrl.Result;
                    EbayPictureServerUrl = pictureUrl.Result == "null" ? EbayPictureServerUrl : pictureUrl.Result;
                    EbayAPIToken = apiToken.Result == "null" ? EbayAPIToken : apiToken.Result;
                    // A "null" recipient list becomes empty text, which Validate will reject for
                    // eBay channels.
                    txtEbayEmailRecipients.Text = notifyList.Result == "null" ? "" : notifyList.Result;

                    SetupEbayUIControls();
                }
            }
        }

    /// <summary>
    /// Switches the link indicator, button caption, status label and settings button purely on
    /// whether EbayAPIToken is empty. The settings button is enabled only when a token exists.
    /// </summary>
    private void SetupEbayUIControls()
        {
            if (string.IsNullOrEmpty(EbayAPIToken))
            {
                imgEbayLinked.Visibility = Visibility.Collapsed;
                imgEbayNotLinked.Visibility = Visibility.Visible;
                btnLinkEbay.Content = "Link Pelviria to eBay...";
                lblEbayLinkageStatus.Content = "You have not yet linked Pelviria to eBay...";
                btnEbaySettings.IsEnabled = false;
            }
            else
            {
                imgEbayLinked.Visibility = Visibility.Visible;
                imgEbayNotLinked.Visibility = Visibility.Collapsed;
                btnLinkEbay.Content = "Re-link Pelviria to eBay...";
                lblEbayLinkageStatus.Content = "Pelviria is linked with your eBay account.";
                btnEbaySettings.IsEnabled = true;
            }
        }

        /// <summary>
        /// Waits for the shared eBay manager, validates without the selling-option check, writes
        /// the token and URLs to remote config, then opens the selling options dialog. The
        /// EbaySettingsViewModel it creates is kept for Validate and SaveEbaySettings.
        /// </summary>
        private async void btnEbaySettings_Click(object sender, RoutedEventArgs e)
        {
            var originalCursor = Cursor;
            frmEbayWaitDialogue waitDialogue = new frmEbayWaitDialogue();
            waitDialogue.Owner = this;
            waitDialogue.Show();
            try
            {
                btnEbaySettings.IsEnabled = false;

                this.Cursor = Cursors.Wait;

                // wait for ebay initialisation attempt
                var ebay = EbayClassManager.GetInstance();

                // Polls once per second for at most 15 seconds. Cancelling the token makes
                // Task.Delay throw, which breaks out of the loop.
                var cts = new CancellationTokenSource();
                cts.CancelAfter(TimeSpan.FromSeconds(15));
                while(!ebay.Initialised)
                {
                    try
                    {
                        await Task.Delay(TimeSpan.FromSeconds(1), cts.Token);
                    }
                    catch(OperationCanceledException)
                    {
                        break;
                    }
                }

                // Reached either after initialisation succeeds or after the 15 second limit; only
                // the latter shows the error.
                if(!ebay.Initialised)
                {
                    MessageBox.Show($"Could not initialise eBay API.{System.Environment.NewLine}{System.Environment.NewLine}" +
                        $"This could be due to network or internet problems.{System.Environment.NewLine}{System.Environment.NewLine}" +
                        "Please re-start Pelviria Pro and try again.", "eBay Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                    return;
                }

                // Selling options are skipped because this dialog is where they get configured.
                // All other checks, including the remote subscription checks, still apply.
                if (!Validate(false))
                {
                    return;
                }

                // Uses the entity's username with the password box value as credentials for the
                // remote config.
                var ebayConfig = new Config(ViewModel.EcommerceQueue.HttpUsername, txtHttpPassword.Password);

                // The writes are awaited one after another before the settings view model reads
                // its config.
                await ebayConfig.Set(EbayConfig.ApiToken, EbayAPIToken);
                await ebayConfig.Set(EbayConfig.EbayServerUrl, EbayServerUrl);
                await ebayConfig.Set(EbayConfig.EbayPictureServerUrl, EbayPictureServerUrl);

                // Replaces any earlier instance, so the latest settings dialog's view model is the
                // one validated and saved on OK.
                EbaySettingsViewModel = new EbaySettingsViewModel(ViewModel.EcommerceQueue.HttpUsername, txtHttpPassword.Password, Pelviria.Ebay.Common.Config.EntityTypes.Default);
                await EbaySettingsViewModel.GetConfig();

                var frmEbaySettings = new frmEbaySettings(EbaySettingsViewModel);

                // Closed before the modal dialog opens so it does not stay over it. The finally
                // block covers the early returns.
                waitDialogue.Close();

                frmEbaySettings.ShowDialog();
            }
            finally
            {
                waitDialogue.Close();
                this.Cursor = originalCursor;
                btnEbaySettings.IsEnabled = true;
            }
        }

        /// <summary>
        /// Links an eBay account. It gets a session Id, opens the browser on the linking page, then
        /// polls FetchToken until a token arrives or the time limit expires. The token is kept only
        /// in EbayAPIToken here.
        /// </summary>
        private async void btnLinkEbay_Click(object sender, RoutedEventArgs e)
        {
            var originalCursor = Cursor;
            frmEbayWaitDialogue waitDialogue = new frmEbayWaitDialogue();
            waitDialogue.Owner = this;
            waitDialogue.Show();
            try
            {
                var cts = new CancellationTokenSource();
                // The two minute limit starts before the session request and the 10 second initial
                // wait. Only the 4 second delays inside the loop observe the token.
                cts.CancelAfter(TimeSpan.FromMinutes(2));

                Pelviria.Ebay.Ebay ebay = new Pelviria.Ebay.Ebay(EbayServerUrl, EbayPictureServerUrl);

                var sessionId = ebay.GetSessionId(IXTETOR.Config.PelviriaEbayAppId, IXTETOR.Config.PelviriaEbayDevId, IXTETOR.Config.PelviriaEbayCertId, IXTETOR.Config.PelviriaEbayRuName);
                
                // The session Id is URL-encoded because it is appended to the linking URL as a
                // query value.
                System.Diagnostics.Process.Start(IXTETOR.Config.PelviriaEbayLinkingUrl + "&runame=" + IXTETOR.Config.PelviriaEbayRuName + "&SessID=" + HttpUtility.UrlEncode(sessionId));

                // Gives the user time in the browser before the first token fetch.
                await Task.Delay(TimeSpan.FromSeconds(10));

                var token = ebay.FetchToken(IXTETOR.Config.PelviriaEbayAppId, IXTETOR.Config.PelviriaEbayDevId, IXTETOR.Config.PelviriaEbayCertId, IXTETOR.Config.PelviriaEbayRuName, sessionId);
                // An empty or null token means the user has not finished yet. Polling continues
                // every 4 seconds until the cancellation ends it.
                while(string.IsNullOrEmpty(token))
                {
                    await Task.Delay(TimeSpan.FromSeconds(4), cts.Token);
                    token = ebay.FetchToken(IXTETOR.Config.PelviriaEbayAppId, IXTETOR.Config.PelviriaEbayDevId, IXTETOR.Config.PelviriaEbayCertId, IXTETOR.Config.PelviriaEbayRuName, sessionId);
                }

                this.EbayAPIToken = token;
            }
            catch(TaskCanceledException)
            {
                // Task.Delay with a cancelled token throws TaskCanceledException, which lands
                // here. EbayAPIToken is left unchanged in that case.
                MessageBox.Show("Timed out waiting for eBay, please try again.");
            }
            finally
            {
                waitDialogue.Close();
                this.Cursor = originalCursor;
            }

            // Runs after both success and timeout, so the link status reflects whatever token is
            // now held.
            SetupEbayUIControls();
        }

        /// <summary>
        /// Uses the same 15 second wait for the eBay manager and the same Validate(false) as the
        /// settings button. It then loads stock check config with the current credentials and shows
        /// it modally.
        /// </summary>
        private async void btnEbayStockCheck_Click(object sender, RoutedEventArgs e)
        {
            var originalCursor = Cursor;
            frmEbayWaitDialogue waitDialogue = new frmEbayWaitDialogue();
            waitDialogue.Owner = this;
            waitDialogue.Show();
            try
            {
                this.Cursor = Cursors.Wait;

                // wait for ebay initialisation attempt
                EbayClassManager ebay = EbayClassManager.GetInstance();
                // Delay cancellation after 15 seconds ends the polling loop, as in
                // btnEbaySettings_Click.
                var cts = new CancellationTokenSource();
                cts.CancelAfter(TimeSpan.FromSeconds(15));
                while(!ebay.Initialised)
                {
                    try
                    {
                        await Task.Delay(TimeSpan.FromSeconds(1), cts.Token);
                    }
                    catch(OperationCanceledException) 
                    {
                        break;
                    }
                }

                if(!ebay.Initialised)
                {
                    MessageBox.Show("Could not initialise eBay API." + System.Environment.NewLine + System.Environment.NewLine +
                        "This could be due to network or internet problems." + System.Environment.NewLine + System.Environment.NewLine +
                        "Please re-start Pelviria Pro and try again.", "eBay Error", MessageBoxButton.OK, MessageBoxImage.Hand);
                    return;
                }

                if (!Validate(false))
                {
                    return;
                }

                // Credentials are the entity's username and the password box value, as in the
                // settings handler.
                var viewModel = new EbayStockCheckViewModel(ViewModel.EcommerceQueue.HttpUsername, txtHttpPassword.Password);
                await viewModel.GetConfig();

                frmEbayStockCheck frmEbayStockCheck = new frmEbayStockCheck(viewModel);
                // The wait dialogue is closed before the modal stock check form opens; the finally
                // block handles the early returns.
                waitDialogue.Close();
                frmEbayStockCheck.ShowDialog();
            }
            finally
            {
                waitDialogue.Close();
                this.Cursor = originalCursor;
                btnEbaySettings.IsEnabled = true;
            }
        }

        #endregion
    }
}
