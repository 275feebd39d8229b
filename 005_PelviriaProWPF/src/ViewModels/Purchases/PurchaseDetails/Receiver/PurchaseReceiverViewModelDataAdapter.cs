/*
 * Connects the receiver view model with the purchase data. Loading turns each purchase detail with
 * units still to receive into a receiver row. Saving adds each changed row's received quantity to
 * its detail and then passes the detail's new total to IItemReceiver, which spreads it across the
 * detail's order allocations. Barcode lookups go straight to the products store.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver
{
    public class PurchaseReceiverViewModelDataAdapter : IPurchaseReceiverViewModelDataAdapter<PurchaseReceiverViewModel>
    {
        /// <summary>
        /// The cancellation token is ignored; all three load entry points run the same
        /// LoadDataFromModel.
        /// </summary>
        public void LoadDataFromModel(PurchaseReceiverViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        // No lookup lists to load.
        public void LoadLookupData(PurchaseReceiverViewModel viewModel)
        {
        }
        public void LoadRecordData(PurchaseReceiverViewModel viewModel) => LoadDataFromModel(viewModel);

        private readonly IProductsDynamic _productsDynamic;
        private readonly IItemReceiver _itemReceiver;

        public PurchaseReceiverViewModelDataAdapter(IProductsDynamic productsDynamic, IItemReceiver itemReceiver)
        {
            _productsDynamic = productsDynamic;
            _itemReceiver = itemReceiver;
        }

        public void LoadDataFromModel(PurchaseReceiverViewModel viewModel)
        {
            // A new collection each time, so a reload discards any rows entered but not saved.
            viewModel.PurchaseReceiverItems = new ObservableCollection<IPurchaseReceiverItem>();

            foreach (IPurchaseDetail purchaseDetail in viewModel.PurchaseDetailsViewModel.PurchaseDetails)
            {
                // Example: Qty 10 with ReceivedQty 7 gives a row with Outstanding 3. Only an exact
                // 0 is skipped.
                var outstanding = purchaseDetail.Qty - purchaseDetail.ReceivedQty;
                if (outstanding == 0) continue;

                // Initializer order matters. Rows reaching here have a nonzero outstanding amount,
                // so AllReceived evaluates false. HasChanges is assigned last to clear the flag
                // the earlier setters raised.
                viewModel.PurchaseReceiverItems.Add(new PurchaseReceiverItem
                {
                    Id = purchaseDetail.Id,
                    Sku = purchaseDetail.OurSku,
                    Description = purchaseDetail.Description,
                    Outstanding = outstanding,
                    AllReceived = (purchaseDetail.Qty - purchaseDetail.ReceivedQty) == 0,
                    QtyReceived = 0,
                    HasChanges = false
                });
            }
        }

        public void SaveDataToModel(PurchaseReceiverViewModel viewModel)
        {
            foreach (var purchaseReceiverItem in viewModel.PurchaseReceiverItems)
            {
                // Unchanged rows are skipped, but a row changed and then set back still counts as
                // changed.
                if (purchaseReceiverItem.HasChanges == false) continue;

                // Rows are matched to details by Id; a missing detail throws.
                var purchaseDetail = viewModel.PurchaseDetailsViewModel.PurchaseDetails.FirstOrDefault(x =>
                    x.Id == purchaseReceiverItem.Id);
                if (purchaseDetail == null) throw new NullReferenceException("purchaseDetail should not be NULL!");

                // Adds to the existing received total: ReceivedQty 7 plus a row quantity of 3
                // gives 10, which Update then checks against Qty and spreads across the
                // allocations.
                purchaseDetail.ReceivedQty += purchaseReceiverItem.QtyReceived;

                _itemReceiver.Update(purchaseDetail.ReceivedQty, purchaseDetail);
            }
        }

        public List<int> GetMatchingSkus(string barcode)
        {
            return _productsDynamic.GetMatchingSkusByBarcode(barcode);
        }
    }
}
