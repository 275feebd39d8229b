/*
 * PurchaseDetailsProductsViewModel holds a purchase's line list and hands loading, product lookup,
 * creation, deletion, reordering and saving to the data adapter, passing itself in each time. The
 * constructor runs in a fixed order: lookup data, then the status state machine, then line data,
 * then the collection subscription, which needs PurchaseDetails to have been filled by the load.
 * Line-level events come back through PurchaseDetail_OnLineItemPriceChanged, which re-raises under
 * this instance, and OnPurchaseDetailHasChanges, which sets HasChanges. Several operations show an
 * error through UserNotification and then rethrow, so the caller still receives the exception.
 */
using IXTETOR.db;
using static IXTETOR.DAL.TaxDynamic;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.ViewModels;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails
{
    public class PurchaseDetailsProductsViewModel : ViewModelBase
    {

        public class OrderDetailStatus
        {
            public int Id { get; set; }
            public string Description { get; set; }
        }

        // -- DAL DETAILS PROPERTIES
        private ObservableCollection<IPurchaseDetail> _purchaseDetails;
        private bool _isOnOrder;

        /// <summary>
        /// Built in the constructor from this instance and the purchase's status.
        /// </summary>
        public readonly IPurchaseStatusStateMachine StatusStateMachine;
        private IPurchaseDetail _selectedPurchaseDetail;
        public readonly IXTETOR.db.Purchase Purchase;
        private readonly IConstantTotalItemListBuilder<ObservableCollection<IPurchaseDetailDetail>> _constantTotalItemListBuilder;
        private readonly IPurchaseDetailsProductsViewModelDataAdapter<PurchaseDetailsProductsViewModel> _viewModelDataAdapter;
        private readonly IItemReceiver _itemReceiver;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        
        public PurchaseDetailsProductsViewModel(
            Purchase purchase,
            IConstantTotalItemListBuilder<ObservableCollection<IPurchaseDetailDetail>> constantTotalItemListBuilder,
            IPurchaseDetailsProductsViewModelDataAdapter<PurchaseDetailsProductsViewModel> viewModelDataAdapter,
            int defaultTaxRateId,
            IPurchaseStatusStateMachineFactory purchaseStatusStateMachineFactory,
            IItemReceiver itemReceiver, 
            IViewFactory viewFactory, 
            IMessageBus messageBus, 
        IUserNotification userNotification,
            IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            // Set before the adapter calls below, which receive this instance and can read it.
            DefaultTaxRateId = defaultTaxRateId;
            Purchase = purchase;

            _constantTotalItemListBuilder = constantTotalItemListBuilder;
            _viewModelDataAdapter = viewModelDataAdapter;
            _itemReceiver = itemReceiver;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;

            // Lookup data is loaded before the state machine and line data, which come after it.
            _viewModelDataAdapter.LoadLookupData(this);

            // A purchase with no status id is treated as InProgress.
            StatusStateMachine = purchaseStatusStateMachineFactory.GetPurchaseStatusStateMachine(this, Purchase.PurchaseStatusId ?? (int)Pelviria.Shared.Purchases.PurchaseStatus.InProgress);
            LoadDataFromModel();
            
            // The event has a handler at this point only if one was attached during the calls
            // above.
            OnLineItemPriceChanged?.Invoke(this, null);

            // Requires LoadDataFromModel to have assigned PurchaseDetails; a null collection would
            // throw here.
            this.PurchaseDetails.CollectionChanged += PurchaseDetails_CollectionChanged;
        }

        private void PurchaseDetails_CollectionChanged(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs e)
        {

        }

        /// <summary>
        /// Leaves Purchase and every dependency unset, so members that use them cannot run on an
        /// instance made this way.
        /// </summary>
        public PurchaseDetailsProductsViewModel()
        {
        }

        public ObservableCollection<IPurchaseDetail> PurchaseDetails
        {
            get => _purchaseDetails;
            set
            {
                if (Equals(value, _purchaseDetails)) return;
                _purchaseDetails = value;
                OnPropertyChanged();
            }
        }

        public bool WindowClosing { get; set; }

        public event EventHandler OnKeyUp;
        public bool IsOnOrder
        {
            get => _isOnOrder;
            set
            {
                if (value == _isOnOrder) return;
                _isOnOrder = value;
                OnPropertyChanged();
            }
        }

        public int DefaultTaxRateId { get; }

        public event EventHandler OnLineItemPriceChanged;
        
        /// <summary>
        /// Re-raises a line's price change with this view model as the sender.
        /// </summary>
        public void PurchaseDetail_OnLineItemPriceChanged(object sender, EventArgs e)
        {
             OnLineItemPriceChanged?.Invoke(this, null);
        }

        /// <summary>
        /// Only sets the flag; no event is raised.
        /// </summary>
        public void OnPurchaseDetailHasChanges(object sender, EventArgs e)
        {

            this.HasChanges = true;
            
        }

        public IPurchaseDetail CreateNewPurchaseDetail()
        {
            return _viewModelDataAdapter.CreateNewPurchaseDetail(this);
        }
        
        /// <summary>
        /// Returns false after showing an error when the adapter reports the SKU as unknown. An
        /// InvalidOperationException is reported as an assembly SKU and then rethrown.
        /// </summary>
        public bool PopulateProductFromSku(string sku, int purchaseDetailId)
        {
            try
            {
                if (!_viewModelDataAdapter.PopulateProductFromSku(sku, purchaseDetailId, this))
                {
                    this.UserNotification.PresentErrorMessageToUser("Invalid SKU", $"SKU {sku} could not be found!");
                    return false;
                }
            }
            catch (InvalidOperationException)
            {
                this.UserNotification.PresentErrorMessageToUser("Cannot Add Assembly", "You cannot add an assembly to a purchase!");
                throw;
            }

            return true;
        }


        public void PopulateProductFromSupplierSku(string supplierSku, bool isExistingRow)
        {
            // A purchase with no supplier is looked up with supplier id 0.
            var products = _viewModelDataAdapter.GetSupplierProductsBySupplierSku(this.Purchase.SupplierId.GetValueOrDefault(), supplierSku);

            try
            {
                // An empty result throws here and is reported by the catch below.
                if (!products.Any()) throw new ValidationException($"The specified Supplier SKU '{supplierSku}' could not be found for this supplier.{System.Environment.NewLine}{System.Environment.NewLine}The Supplier SKU must be for a product that exists in Pelviria, and that is sold by the supplier on this purchase.");

                var product = products.FirstOrDefault();
                // With more than one match the user must pick one; cancelling the picker throws
                // instead of falling back to the first match.
                if (products.Count > 1)
                {
                    var productPickerLite = _viewFactory.CreateProductPickerLiteView("Multiple products were found that match the specified Supplier SKU.\r\n\r\nPlease select a product from the list below:", products);
                    var result = productPickerLite.ShowDialog();
                    if (result.GetValueOrDefault())
                    {
                        product = productPickerLite.ViewModel.SelectedProduct;
                    }
                    else
                    {
                        throw new ValidationException(
                            $"Multiple products were found that match the supplier Sku, but none was selected.{System.Environment.NewLine}{System.Environment.NewLine}You will need to select which product you want to assign to this purchase.");
                    }
                }

                // A new row goes through AddProduct, which also raises the price-changed event. An
                // existing row has its fields overwritten on the selected line instead.
                if (!isExistingRow)
                {
                    AddProduct(product.SKU);
                }
                else
                {
                    SelectedPurchaseDetail.Description = product.Description;
                    SelectedPurchaseDetail.OurSku = product.SKU.ToString();
                    SelectedPurchaseDetail.SupplierSku = product.SupplierStockCode;
                    // A null cost price becomes 0, and setting PriceEach recalculates the line
                    // total.
                    SelectedPurchaseDetail.PriceEach = product.CostPrice ?? 0.0M;
                    SelectedPurchaseDetail.SelectedVatRate =
                        VatRates.FirstOrDefault(x => x.TaxId == product.TaxId);
                }
            }
            catch (Exception ex)
            {
                // Every failure in this method, including the validation exceptions above, is
                // shown under one title and then rethrown.
                UserNotification.PresentErrorMessageToUser("Supplier SKU Error", ex.Message);
                throw;
            }
        }

        public void AddProduct(int sku)
        {
            try
            {
                _viewModelDataAdapter.AddProduct(sku, this);
                // Raised only after the adapter call succeeds; a cancelled picker skips it.
                OnLineItemPriceChanged?.Invoke(this, null);
            }
            catch (OperationCanceledException)
            {
                // IGNORE - This just means the user escaped out of the product picker lite
            }
        }
        public List<TaxRateWithFormattedDescription> VatRates { get; set; }

        public IPurchaseDetail SelectedPurchaseDetail
        {
            get => _selectedPurchaseDetail;
            set
            {
                if (Equals(value, _selectedPurchaseDetail)) return;
                _selectedPurchaseDetail = value;
                OnPropertyChanged();
            }
        }

        public void PurchaseStatusChanged(int purchaseStatusId)
        {
        }

        public void SupplierChanged(int supplierId)
        {
            foreach (var item in this.PurchaseDetails)
            {
                // Each line's supplier SKU is replaced by the adapter's lookup for the new
                // supplier.
                item.SupplierSku = _viewModelDataAdapter.GetSupplierSkuByProductSkuAndSupplierId(item.OurSku, supplierId);
            }
        }

        public void RowOrderChanged()
        {
            _viewModelDataAdapter.RowOrderChanged(this);
        }

        public bool HasMispricedSkuDupes()
        {

            return false;
        }

        public void KeyUp(System.Windows.Input.KeyEventArgs e)
        {
            OnKeyUp?.Invoke(this, e);
        }

        public bool DeleteSelectedPurchaseDetail()
        {
            // Reads SelectedPurchaseDetail.Description, so a line must be selected before this is
            // called.
            if (UserNotification.AskUserConfirmation("Delete Item from Purchase", $"Are you sure you want to delete {SelectedPurchaseDetail.Description} from this purchase?"))
            {
                _viewModelDataAdapter.DeletePurchaseDetail(SelectedPurchaseDetail, this);
                return true;
            }
            return false;
        }

        public bool DeletePurchaseDetailDetail(PurchaseDetailDetail purchaseDetailDetail)
        {
            var parentItem = _viewModelDataAdapter.GetPurchaseDetailDetailParent(purchaseDetailDetail, this);
            if (UserNotification.AskUserConfirmation("Delete Item from Purchase", $"Are you sure you want to delete {parentItem.Description} for order {purchaseDetailDetail.OrderNo} from this purchase?"))
            {
                // Offering to delete the whole line needs this to be its only sub-item and the
                // line Qty to equal its QtyRequired. For example, Qty 5 with a single sub-item
                // requiring 5 asks; answering no deletes only the sub-item.
                if (parentItem.PurchaseDetailDetails.Count == 1 && parentItem.Qty == purchaseDetailDetail.QtyRequired &&
                    UserNotification.AskUserConfirmation("Delete Item from Purchase", "This purchase item is not required on any other orders, would you like to delete the entire item from the purchase?"))
                {
                    _viewModelDataAdapter.DeletePurchaseDetail(parentItem, this);
                    return true;
                }

                _viewModelDataAdapter.DeletePurchaseDetailDetail(purchaseDetailDetail, this);
                // HasChanges is set only on the sub-item path; the whole-line path returns above
                // without setting it.
                this.HasChanges = true;
                return true;
            }
            return false;
        }

        // ReSharper disable once UnusedMember.Global
        public void PurchaseDetailDoubleClick()
        {
            // OurSku is converted with Convert.ToInt32: a null SKU gives 0 and a non-numeric one
            // throws FormatException.
            var prodEditor = _viewFactory.CreateProductEditorView(Convert.ToInt32(SelectedPurchaseDetail.OurSku));
            prodEditor.Show();
        }


        #region CAN EXECUTE HELPERS

        private bool IsAnyProductSelected()
        {
            return SelectedPurchaseDetail != null;
        }

        private bool IsPelviriaProductSelected()
        {
            // False when nothing is selected or the selected line has an empty OurSku.
            return !string.IsNullOrEmpty(SelectedPurchaseDetail?.OurSku ?? string.Empty);
        }
        /// <summary>
        /// Read-only for OnOrder or Received status; a null status is not read-only.
        /// </summary>
        public bool IsReadOnly => Purchase.PurchaseStatusId == (int)Pelviria.Shared.Purchases.PurchaseStatus.OnOrder || Purchase.PurchaseStatusId == (int)Pelviria.Shared.Purchases.PurchaseStatus.Received;

        #endregion

        #region LDI - ITEMS RECEIVED
        public void EditQtyReceived(PurchaseDetailDetail purchaseDetailDetail)
        {
            // Selecting the parent first makes the builder below receive that line's sub-items.
            EnsureParentSelected(purchaseDetailDetail);
            _constantTotalItemListBuilder.AddSpecificListItems(SelectedPurchaseDetail.PurchaseDetailDetails);
            _viewFactory.CreateConstantTotalEditorView(_constantTotalItemListBuilder, "Reassign Received Items",
                "Here you can re-assign items that have been received on one order onto to another order.\r\n\r\nSelect the order that you want to move received items from on the left, enter the amount you want to move in the middle, and choose the destination order on the right. Click [Go] to move the received items.", purchaseDetailDetail.OrderDetailsId).ShowDialog();
        }

        private void EnsureParentSelected(PurchaseDetailDetail purchaseDetailDetail)
        {
            // Finds the line that contains this sub-item; if none does, the selection becomes
            // null.
            var parent = PurchaseDetails.FirstOrDefault(x => x.PurchaseDetailDetails.Contains(purchaseDetailDetail));

            SelectedPurchaseDetail = parent;
        }

        #endregion

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }
        
        public override void SetWindowTitle()
        {
            WindowTitle = "Window Title Goes Here";
        }

        public override Task LoadDataFromModelAsync()
        {
            // Only the synchronous LoadDataFromModel is supported.
            throw new NotSupportedException();
        }

        public override async Task SaveDataToModelAsync()
        {
            // The adapter's save runs on a thread-pool thread, not the calling thread.
            await Task.Run(() => { _viewModelDataAdapter.SaveDataToModel(this); });
        }

        public void ReceivedQtyChanged(object receivedQty)
        {
            try
            {
                // Hands the raw edited value and the selected line to the item receiver. Errors
                // are shown to the user and rethrown.
                _itemReceiver.Update(receivedQty, SelectedPurchaseDetail);
            }
            catch (Exception ex)
            {
                UserNotification.PresentErrorMessageToUser("Received Quantity Error", ex.Message);
                throw;
            }
        }

        public void OpenOrder(PurchaseDetailDetail purchaseDetailDetail)
        {
            // Opens the order by posting a message with its order number, not by creating a view
            // here.
            _messageBus.PostNotification("ViewLaunchOrderDetailsMessage", purchaseDetailDetail.OrderNo);
        }
    }
}
