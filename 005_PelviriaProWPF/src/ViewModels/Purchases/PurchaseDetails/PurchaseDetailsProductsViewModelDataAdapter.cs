/*
 * Moves purchase lines between the purchases data layer and PurchaseDetailsProductsViewModel.
 * LoadLookupData fills VatRates, which loading, creating and adding lines all use to match tax
 * ids, so it must run first. Lines not yet saved get negative in-memory ids counted down from -1,
 * while saved lines keep positive ids. Deleted saved lines and deleted order links are collected
 * in two lists on the adapter. SaveDataToModel sends them, with every line flagged HasChanges, in
 * one UpdatePurchaseDetails call, then swaps negative ids for the ids that call returns.
 */
using IXTETOR;
using IXTETOR.Data.Purchases;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails
{
    /// <summary>
    /// The deletion lists live on the adapter rather than on the view model, so deletions are
    /// recorded per adapter instance whichever view model is passed in.
    /// </summary>
    public class PurchaseDetailsProductsViewModelDataAdapter :
        IPurchaseDetailsProductsViewModelDataAdapter<PurchaseDetailsProductsViewModel>

    {
        /// <summary>
        /// Both overloads run the plain LoadDataFromModel synchronously, so reloading discards
        /// unsaved line edits and clears HasChanges.
        /// </summary>
        public void LoadDataFromModel(PurchaseDetailsProductsViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        public void LoadRecordData(PurchaseDetailsProductsViewModel viewModel) => LoadDataFromModel(viewModel);

        private readonly IPurchasesDynamic _purchasesDynamic;
        private readonly ITaxDynamic _taxDynamic;
        private readonly IProductsDynamic _productsDynamic;
        private readonly IOrderDetailStateDynamic _orderDetailStateDynamic;

        public PurchaseDetailsProductsViewModelDataAdapter(
            IPurchasesDynamic purchasesDynamic,
            ITaxDynamic taxDynamic,
            IProductsDynamic productsDynamic,
            IOrderDetailStateDynamic orderDetailStateDynamic
            )
        {
            _purchasesDynamic = purchasesDynamic;
            _taxDynamic = taxDynamic;
            _productsDynamic = productsDynamic;
            _orderDetailStateDynamic = orderDetailStateDynamic;
            // Started empty. The delete methods add ids to these lists and SaveDataToModel reads
            // them.
            DeletedPurchaseDetails = new List<int>();
            DeletedPurchaseDetailDetails = new List<int>();
        }

        /// <summary>
        /// Database ids of saved lines the user removed; each is sent as an IsDeleted row on save.
        /// </summary>
        private List<int> DeletedPurchaseDetails { get; set; }

        /// <summary>
        /// OrderDetailsId values of order links removed from lines; sent in
        /// DeletedPurchaseDetailDetails on save.
        /// </summary>
        private List<int> DeletedPurchaseDetailDetails { get; set; }

        public void LoadLookupData(PurchaseDetailsProductsViewModel viewModel)
        {
            // Must run before LoadDataFromModel, CreateNewPurchaseDetail or AddProduct, since each
            // looks up tax ids in VatRates.
            viewModel.VatRates = _taxDynamic.ListWithFormattedDescription();
        }

        public void LoadDataFromModel(PurchaseDetailsProductsViewModel viewModel)
        {
            // A fresh collection replaces the old one, so rows and their event subscriptions from
            // a previous load leave the view model.
            viewModel.PurchaseDetails = new ObservableCollection<IPurchaseDetail>();

            // A null Purchase makes the lifted comparison false, so both a missing purchase and an
            // unsaved one (id 0 or less) give an empty list.
            if (viewModel.Purchase?.PurchaseId > 0)
            {
                LoadPurchaseDetails(viewModel);
            }

            // Cleared last so the just-loaded state counts as unchanged.
            viewModel.HasChanges = false;
        }

        private void LoadPurchaseDetails(PurchaseDetailsProductsViewModel viewmodel)
        {
            // Each DTO becomes one PurchaseDetail row. SelectedVatRate is null when no VatRates
            // entry has the DTO's TaxRateId.
            foreach (PurchaseDetailReadDto purchaseDetail in _purchasesDynamic.GetPurchaseDetailsDto(viewmodel.Purchase.PurchaseId))
            {
                var purchaseDetailViewModel = new PurchaseDetail
                {
                    Description = purchaseDetail.Description,
                    OurSku = purchaseDetail.OurSku,
                    SupplierSku = purchaseDetail.SupplierSku,
                    Qty = purchaseDetail.Qty,
                    ReceivedQty = purchaseDetail.ReceivedQty,
                    PriceEach = purchaseDetail.PriceEach,
                    Comments = purchaseDetail.Comments,
                    SortOrder = purchaseDetail.SortOrder,
                    Id = purchaseDetail.Id,
                    SelectedVatRate = viewmodel.VatRates.FirstOrDefault(x => x.TaxId == purchaseDetail.TaxRateId),
                    PurchaseDetailDetails = new ObservableCollection<IPurchaseDetailDetail>()
                };

                // The delta starts at zero on load; SaveDataToModel sends it and resets it to zero
                // after queuing the line.
                purchaseDetailViewModel.ReceivedQtyDelta = 0;

                if (purchaseDetail.OrderDetails.Any())
                {
                    // HasOrders decides whether SaveDataToModel writes this line's order links.
                    purchaseDetailViewModel.HasOrders = true;

                    foreach (var purchaseDetailDetails in purchaseDetail.OrderDetails)
                    {
                        var purchaseDetailDetailViewModel = new PurchaseDetailDetail
                        {
                            OrderNo = purchaseDetailDetails.OrderNo,
                            OrderComments = purchaseDetailDetails.OrderComments,
                            OrderDetailsId = purchaseDetailDetails.OrderDetailsId,
                            QtyReceived = purchaseDetailDetails.QtyReceived,
                            QtyRequired = purchaseDetailDetails.QtyRequired,
                            CustomerId = purchaseDetailDetails.CustomerId,
                            CustomerName = purchaseDetailDetails.CustomerName,
                            QtyReceivedDelta = 0
                        };

                        // Changes to a link's received quantity are routed to the parent line's
                        // handler.
                        purchaseDetailDetailViewModel.OnQtyReceivedChanged += purchaseDetailViewModel.OnQtyReceivedChanged;

                        purchaseDetailViewModel.PurchaseDetailDetails.Add(purchaseDetailDetailViewModel);
                    }
                }

                // The handlers are attached after the initialiser, so assigning the loaded values
                // does not reach the view model.
                purchaseDetailViewModel.OnHasChanges +=
                    (sender, e) => viewmodel.OnPurchaseDetailHasChanges(sender, e);

                purchaseDetailViewModel.OnLineItemPriceChanged +=
                    (sender, e) => viewmodel.PurchaseDetail_OnLineItemPriceChanged(sender, e);

                // Reset after all assignments so a loaded line is left out of SaveDataToModel
                // until it is edited.
                purchaseDetailViewModel.HasChanges = false;

                viewmodel.PurchaseDetails.Add(purchaseDetailViewModel);
            }
        }

        /// <summary>
        /// Builds a blank line with Qty 1 and the default tax rate. The line is returned, not added
        /// to PurchaseDetails.
        /// </summary>
        public IPurchaseDetail CreateNewPurchaseDetail(PurchaseDetailsProductsViewModel viewmodel)
        {
            var purchaseDetail = new PurchaseDetail
            {
                Id = GetNextInMemoryPurchaseDetailId(viewmodel),
                Qty = 1,
                SelectedVatRate = viewmodel.VatRates.FirstOrDefault(
                    x => x.TaxId == viewmodel.DefaultTaxRateId),
                PurchaseDetailDetails = new ObservableCollection<IPurchaseDetailDetail>()
            };

            purchaseDetail.OnHasChanges += (sender, e) => viewmodel.OnPurchaseDetailHasChanges(sender, e);
            return purchaseDetail;
        }

        public bool PopulateProductFromSku(string sku, int purchaseDetailId, PurchaseDetailsProductsViewModel viewmodel)
        {
            // A non-numeric SKU and an unknown product both return false. A product with an
            // AssemblyIdDefaultVersion throws instead.
            if (int.TryParse(sku, out int skuAsInt))
            {
                Product foundProduct = _productsDynamic.GetProductBySku(Convert.ToInt32(skuAsInt));

                if (foundProduct == null)
                {
                    return false;
                }

                if (foundProduct.AssemblyIdDefaultVersion != null)
                {
                    throw new InvalidOperationException("Cannot add an assembly to a purchase."); ;
                }

                // The target line must already be in PurchaseDetails, matched by Id.
                var purchaseDetail = viewmodel.PurchaseDetails.FirstOrDefault(x => x.Id == purchaseDetailId);

                if (purchaseDetail == null)
                {
                    throw new NullReferenceException("purchaseDetail could not be found!");
                }

                purchaseDetail.Description = foundProduct.Description;

                purchaseDetail.SelectedVatRate = viewmodel.VatRates.FirstOrDefault(x => x.TaxId == foundProduct.TaxId);

                // A null cost price becomes 0.
                purchaseDetail.PriceEach = foundProduct.CostPrice ?? 0.0M;

                // The supplier SKU is overwritten only when the product belongs to this purchase's
                // supplier; otherwise the line keeps its current value.
                if (viewmodel.Purchase.SupplierId == foundProduct.SupplierId)
                {
                    purchaseDetail.SupplierSku = foundProduct.SupplierStockCode;
                }

                return true;
            }

            return false;
        }

        public List<Product> GetSupplierProductsBySupplierSku(int supplierId, string supplierSku)
        {
            return _productsDynamic.GetSupplierProductsBySupplierSku(supplierId, supplierSku);
        }

        /// <summary>
        /// A null or empty sku gives an empty string. Any other sku must parse as an integer, since
        /// Convert.ToInt32 throws otherwise, and must match a product.
        /// </summary>
        public string GetSupplierSkuByProductSkuAndSupplierId(string sku, int supplierId)
        {
            if (string.IsNullOrEmpty(sku))
            {
                return string.Empty;
            }

            Product foundProduct = _productsDynamic.GetProductBySku(Convert.ToInt32(sku));

            if (foundProduct.SupplierId == supplierId)
            {
                return foundProduct.SupplierStockCode;
            }

            return string.Empty;
        }

        /// <summary>
        /// Adds a filled line of quantity 1 for an existing SKU. LineTotal equals the cost price
        /// because Qty is 1, so a cost of 12.50 gives 12.50. A product with no TaxId falls back to
        /// DefaultTaxRateId.
        /// </summary>
        public void AddProduct(int sku, PurchaseDetailsProductsViewModel viewmodel)
        {
            Product product = _productsDynamic.GetProductBySku(sku);

            var purchaseDetail = new PurchaseDetail
            {
                Id = GetNextInMemoryPurchaseDetailId(viewmodel),
                Description = product.Description,
                OurSku = sku.ToString(),
                SupplierSku = product.SupplierStockCode,
                Qty = 1,
                ReceivedQty = 0,
                PriceEach = product.CostPrice ?? 0.0M,
                Comments = string.Empty,
                LineTotal = product.CostPrice ?? 0.0M,
                SelectedVatRate = viewmodel.VatRates.FirstOrDefault
                (
                    x => x.TaxId == (product.TaxId ?? viewmodel.DefaultTaxRateId)
                ),
                PurchaseDetailDetails = new ObservableCollection<IPurchaseDetailDetail>()
            };

            purchaseDetail.OnHasChanges += (sender, e) => viewmodel.OnPurchaseDetailHasChanges(sender, e);

            purchaseDetail.OnLineItemPriceChanged += (sender, e) => viewmodel.PurchaseDetail_OnLineItemPriceChanged(sender, e);

            // Flagged so the next SaveDataToModel sends the line under its negative id.
            purchaseDetail.HasChanges = true;

            viewmodel.PurchaseDetails.Add(purchaseDetail);
            viewmodel.HasChanges = true;
        }

        internal int GetNextInMemoryPurchaseDetailId(PurchaseDetailsProductsViewModel viewmodel)
        {
            // Takes the lowest negative id and goes one lower. Ids 7, -1 and -3 give -4; with no
            // negative ids the result is -1.
            var purchaseDetail = viewmodel.PurchaseDetails.Where(x => x.Id < 0).OrderBy(x => x.Id).FirstOrDefault();

            return purchaseDetail == null ? -1 : purchaseDetail.Id - 1;
        }

        public void DeletePurchaseDetail(IPurchaseDetail purchaseDetail, PurchaseDetailsProductsViewModel viewModel)
        {
            int id = purchaseDetail.Id;

            // Only positive ids are recorded. A negative id belongs to a line never saved, so
            // removing it from the collection is enough.
            if (id > 0)
            {
                DeletedPurchaseDetails.Add(id);
                viewModel.HasChanges = true;
            }

            viewModel.PurchaseDetails.Remove(purchaseDetail);

            viewModel.HasChanges = true;
        }

        /// <summary>
        /// The parent line's Qty drops by the link's QtyRequired: a line of 10 with a link
        /// requiring 3 becomes 7. The link must belong to a line in PurchaseDetails, because the
        /// parent is dereferenced.
        /// </summary>
        public void DeletePurchaseDetailDetail(PurchaseDetailDetail purchaseDetailDetail, PurchaseDetailsProductsViewModel viewModel)
        {
            IPurchaseDetail purchaseDetailParent = GetPurchaseDetailDetailParent(purchaseDetailDetail, viewModel);

            purchaseDetailParent.Qty -= purchaseDetailDetail.QtyRequired;

            DeletedPurchaseDetailDetails.Add(purchaseDetailDetail.OrderDetailsId);

            purchaseDetailParent.PurchaseDetailDetails.Remove(purchaseDetailDetail);
        }

        /// <summary>
        /// Finds the line that holds a link with the same OrderDetailsId; returns null when no line
        /// has one.
        /// </summary>
        public IPurchaseDetail GetPurchaseDetailDetailParent(PurchaseDetailDetail purchaseDetailDetail, PurchaseDetailsProductsViewModel viewModel)
        {
            return viewModel.PurchaseDetails.FirstOrDefault(
                x => x.PurchaseDetailDetails.Any(
                    a => a.OrderDetailsId == purchaseDetailDetail.OrderDetailsId)
            );
        }

        public void RowOrderChanged(PurchaseDetailsProductsViewModel viewModel)
        {
            // Renumbers in display order in steps of 10, so three lines get 10, 20 and 30.
            int newSortOrder = 10;

            foreach (IPurchaseDetail purchaseDetail in viewModel.PurchaseDetails)
            {
                purchaseDetail.SortOrder = newSortOrder;

                newSortOrder += 10;
            }
        }

        public void SaveDataToModel(PurchaseDetailsProductsViewModel viewModel)
        {
            // StatusId falls back to 0 when the purchase has none.
            var purchaseDetailsWriteDto = new PurchaseDetailsWriteDto
            {
                PurchaseNo = viewModel.Purchase.PurchaseId,
                StatusId = viewModel.Purchase.PurchaseStatusId ?? 0
            };

            foreach (IPurchaseDetail purchaseDetail in viewModel.PurchaseDetails)
            {
                // Unchanged lines are left out of the write. Each changed line needs a
                // SelectedVatRate, because its TaxId and Rate are read.
                if (purchaseDetail.HasChanges)
                {
                    var purchaseDetailDetails = new List<PurchaseDetailDetailsWrite>();

                    // Order links are written only for lines flagged HasOrders.
                    if (purchaseDetail.HasOrders)
                    {
                        foreach (var purchaseDetailDetail in purchaseDetail.PurchaseDetailDetails)
                        {
                            purchaseDetailDetails.Add(
                                new PurchaseDetailDetailsWrite
                                {
                                    OrderDetailsId = purchaseDetailDetail.OrderDetailsId,
                                    QtyReceived = purchaseDetailDetail.QtyReceived,
                                    QtyReceivedDelta = purchaseDetailDetail.QtyReceivedDelta,
                                    QtyToOrder = purchaseDetailDetail.QtyRequired
                                });
                        }
                    }

                    purchaseDetailsWriteDto.PurchaseDetails.Add(
                        new PurchaseDetailsWrite
                        {
                            Description = purchaseDetail.Description,
                            Id = purchaseDetail.Id,
                            OurSku = purchaseDetail.OurSku,
                            SupplierSku = purchaseDetail.SupplierSku,
                            Qty = purchaseDetail.Qty,
                            ReceivedQty = purchaseDetail.ReceivedQty,
                            ReceivedQtyDelta = purchaseDetail.ReceivedQtyDelta,
                            PriceEach = purchaseDetail.PriceEach,
                            TaxRateId = purchaseDetail.SelectedVatRate.TaxId,
                            TaxRate = purchaseDetail.SelectedVatRate.Rate,
                            Comments = purchaseDetail.Comments,
                            SortOrder = purchaseDetail.SortOrder,
                            IsDeleted = false,
                            PurchaseDetailDetails = purchaseDetailDetails
                        }
                    );

                    // Reset once queued, so the same received quantity is not sent again on the
                    // next save.
                    purchaseDetail.ReceivedQtyDelta = 0;
                }
            }

            // Deleted lines go in the same list as edits and carry only the id and IsDeleted.
            foreach (int id in DeletedPurchaseDetails)
            {
                purchaseDetailsWriteDto.PurchaseDetails.Add(
                    new PurchaseDetailsWrite
                    {
                        Id = id,
                        IsDeleted = true
                    }
                );
            }

            foreach (int id in DeletedPurchaseDetailDetails)
            {
                purchaseDetailsWriteDto.DeletedPurchaseDetailDetails.Add(
                    new PurchaseDetailDetailsWrite
                    {
                        OrderDetailsId = id
                    }
                );
            }

            // Each result pairs the id that was sent with the id the data layer assigned.
            List<PurchaseDetailsUpdatedDto> results = _purchasesDynamic.UpdatePurchaseDetails(purchaseDetailsWriteDto);

            // Swaps in the new ids; for example, a line sent as -2 takes the returned NewId. Lines
            // absent from the results keep their ids.
            foreach (IPurchaseDetail purchaseDetail in viewModel.PurchaseDetails)
            {
                foreach (PurchaseDetailsUpdatedDto purchaseDetailsUpdatedDto in results)
                {
                    if (purchaseDetail.Id == purchaseDetailsUpdatedDto.OriginalId)
                    {
                        purchaseDetail.Id = purchaseDetailsUpdatedDto.NewId;
                    }
                }
            }

            viewModel.HasChanges = false;
        }

        private decimal GetSellPrice(decimal costPrice, double tradeMargin, double retailMargin, PurchaseDetailsProductsViewModel viewmodel)
        {
            return (decimal)Maths.RoundedExTaxPrice((double)costPrice, retailMargin);
        }

        /// <summary>
        /// Rounds the unit price to 2 places, with halves going away from zero, before multiplying.
        /// Qty 3 at 1.005 gives 3 × 1.01 = 3.03.
        /// </summary>
        private decimal GetLineTotal(int qty, decimal priceEach, PurchaseDetailsProductsViewModel viewModel)
        {
            return qty * Math.Round(priceEach, 2, MidpointRounding.AwayFromZero);
        }
    }
}
