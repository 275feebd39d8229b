/*
 * Declares the factory through which callers obtain windows, dialogs and hosts for finance, VAT,
 * knowledgebase, reporting, point-of-sale, product, order and purchase screens. It also declares
 * one view model creator and two window-management members. Creators take the ids, entities or
 * prepared view models their screen starts from. Many also take an int winFormOwnerHandle
 * defaulted to 0. Report hosts take an IViewFactory parameter, so the caller chooses which factory
 * the host is handed.
 */
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails;
using Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting;
using Pelviria.Pro.WPF.Views.Connections;
using Pelviria.Pro.WPF.Views.Debugging;
using Pelviria.Pro.WPF.Views.Finance.Accounts;
using Pelviria.Pro.WPF.Views.Finance.PaymentPlans;
using Pelviria.Pro.WPF.Views.Finance.Reconciliation;
using Pelviria.Pro.WPF.Views.Finance.VatReturns;
using Pelviria.Pro.WPF.Views.Finance.VatReturns.Adjustments;
using Pelviria.Pro.WPF.Views.Generic;
using Pelviria.Pro.WPF.Views.Knowledgebase;
using Pelviria.Pro.WPF.Views.Orders;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor.PurchaseBrowser;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor.StockControl;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor.StateQtyReducer;
using Pelviria.Pro.WPF.Views.Orders.OrderPicker;
using Pelviria.Pro.WPF.Views.POS;
using Pelviria.Pro.WPF.Views.POS.Orders;
using Pelviria.Pro.WPF.Views.Products;
using Pelviria.Pro.WPF.Views.Products.AssemblyEditor;
using Pelviria.Pro.WPF.Views.Products.CommodityCodes;
using Pelviria.Pro.WPF.Views.Products.InfoEditor;
using Pelviria.Pro.WPF.Views.Products.ProductPickerLite;
using Pelviria.Pro.WPF.Views.Generic.QtyPrompter;
using Pelviria.Pro.WPF.Views.Purchases.PurchaseEditor;
using Pelviria.Pro.WPF.Views.Reports.ProductReporting;
using Pelviria.Pro.WPF.Views.Reports.Viewer;
using IXTETOR.db;
using static IXTETOR.Products.Info.Images;
using System.Collections.Generic;
using System.Windows.Forms;
using Pelviria.Pro.WPF.Views.Generic.ConstantTotaliser;
using System.Windows;
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.WPF.Framework.Views;
using mshtml;
using Pelviria.Pro.WPF.Views.Purchases.Receiver;
using IXTETOR.Data.Orders;
using Pelviria.WinForms.Products;
using Pelviria.WinForms;
using static Pelviria.Shared.Orders;
using static Pelviria.Shared.Purchases;
using static Pelviria.Shared.View;
using Telerik.Windows.Documents.Model;
using Pelviria.Pro.WPF.ViewModels.Products.Assembly;
using Pelviria.Pro.WPF.ViewModels.Finance.PaymentPlans;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments;
using Pelviria.Pro.WPF.Views.About;
using Pelviria.Pro.WPF.Views.Security;
using Pelviria.Pro.WPF.Views.Suppliers;

namespace Pelviria.Pro.WPF.Views.ViewFactory
{
    public interface IViewFactory
    {
        AccountDetailsView CreateAccountDetailsView(int accountId);

        SupplierPickerView CreateSupplierPickerView();

        

        ReconciliationsView CreateReconciliationsView(int winFormOwnerHandle = 0);

        /// <summary>
        /// All three parameters are optional: reconciliationId defaults to 0, accountId to null and
        /// the owner handle to 0.
        /// </summary>
        ReconciliationNewEditView CreateReconciliationNewEditView(int reconciliationId = 0, int? accountId = null, int winFormOwnerHandle = 0);

        AccountCustomerSupplierNotSetWarningView CreateAccountCustomerSupplierNotSetWarningView();

        ReconciliationView CreateReconciliationView(int reconciliationId, int winFormOwnerHandle = 0);

        /// <summary>
        /// Net, VAT and gross totals arrive as three separate decimals beside an isVatRegistered
        /// flag, so the factory receives all three rather than deriving any of them.
        /// </summary>
        PaymentPlanView CreatePaymentPlanView(int paymentPlanId, int orderOrPurchaseNumber, decimal netTotal, decimal vatTotal, decimal grossTotal, bool isVatRegistered, int winFormOwnerHandle = 0);

        VatReturnsView CreateVatReturnsView(int winFormOwnerHandle = 0);

        WaitForHmrcView CreateWaitForHmrcView(int winFormOwnerHandle = 0);

        HmrcVatObligationsView CreateHmrcVatObligationsView(int winFormOwnerHandle = 0);

        VatReturnNewEditView CreateVatReturnNewEditView(int vatReturnId, int winFormOwnerHandle = 0);

        SubmitVatReturnConfirmationView CreateSubmitVatReturnConfirmationView();

        CompleteVatReturnConfirmationView CreateCompleteVatReturnConfirmationView();

        HmrcVatReturnConfirmationView CreateHmrcVatReturnConfirmationView();

        GenericProgressWindow CreateGenericProgressWindow(string windowTitle, string progressLabelText, int winFormOwnerHandle = 0);

        KnowledgebaseView CreateKnowledgebaseView();

        frmKBEdit CreateKnowledgebaseArticleEditView(int articleId = 0, int categoryId = 0);

        frmKBAddCategory CreateKnowledgebaseCategoryEditView(int categoryId);

        /// <summary>
        /// This overload builds from a primary key and a Pelviria.Shared.View.Views host type. The
        /// overload below takes a prepared ProductSalesReportViewModel instead, and
        /// CreatePurchasesReportView follows the same pair.
        /// </summary>
        ProductSalesReportView CreateProductSalesReportView(int primaryKey, Pelviria.Shared.View.Views hostType);

        ProductSalesReportViewHost CreateProductSalesReportViewHost(ProductSalesReportViewModel viewModel, IViewFactory viewFactory);

        ProductSalesReportView CreateProductSalesReportView(ProductSalesReportViewModel viewModel);

        PurchasesReportView CreatePurchasesReportView(int primaryKey, Pelviria.Shared.View.Views hostType);

        PurchasesReportView CreatePurchasesReportView(PurchasesReportViewModel viewModel);

        /// <summary>
        /// Returns object, so callers must cast to the view type they expect.
        /// </summary>
        object CreateCustomerDetailsView(int primaryKey);

        PurchasesReportViewHost CreatePurchaseReportViewHost(PurchasesReportViewModel viewModel, IViewFactory viewFactory);

        POSButtonsView CreatePOSButtonsView();

        PosButtonsLineItemsView CreatePosButtonsLineItemsView(OrderDetailsProductsViewModel viewmodel);

        /// <summary>
        /// Only sku is required. Category, subcategory, price-change notification and owner handle
        /// default to 0, 0, false and 0.
        /// </summary>
        ProductView CreateProductEditorView(int sku, int initialCategoryId = 0, int initialSubcategoryId = 0, bool notifyWhenPriceChanged = false, int winFormOwnerHandle = 0);

        

        frmManufacturers CreateManufacturersView();

        ProductLocationsView CreateProductLocationsView(int selectedLocationId);

        /// <summary>
        /// Takes the starting value, a maxLength limit, title and label text, and an imageSource48
        /// string.
        /// </summary>
        StringPromptDialogueView CreateStringPromptDialogueView(string value, int maxLength, string title, string label, string imageSource48);

        /// <summary>
        /// Receives the same raw image list and HtmlWrapper types that
        /// IProductInfoEditorViewModelDataAdapter.LoadDataFromModel loads into the editor view
        /// model.
        /// </summary>
        ProductInfoEditorView CreateProductInfoEditorView(int productSku, List<RawImage> rawImages, ViewModels.Products.Info.HtmlWrapper rawHtml, int winFormOwnerHandle = 0);

        /// <summary>
        /// Takes a byte array, the same type IImageResizer.ResizeImage returns.
        /// </summary>
        ProductInfoImageViewerView CreateProductInfoImageViewerView(byte[] imageBytes);

        frmOrderStockPicker CreateProductPickerView(bool tradeMode);

        ProductCommodityCodesView CreateProductCommodityCodesView(int selectedCommodityCodeId);

        ProductCommodityCodeEditorView CreateProductCommodityCodesEditorView(ProductCommodityCode commodityCode);

        /// <summary>
        /// Unlike the creators taking an int owner handle, this one takes an optional
        /// System.Windows.Forms.Form owner that defaults to null.
        /// </summary>
        frmViewStockAllocations CreateProductAllocationsView(int sku, System.Windows.Forms.Form owner = null);

        CssEditorView CreateCssEditorView();

        frmProductPriceChangePrompt CreateProductPriceChangeView();
        /// <summary>
        /// This is the only member that receives a WPF Window back rather than producing one,
        /// paired with a string key.
        /// </summary>
        void DeregisterSingleInstanceView(Window view, string key);

        AssemblyVersionsPickerView CreateAssemblyVersionsPickerView(int sku);

        /// <summary>
        /// Takes report content as an HTML string, plus a help URL and a Telerik PageOrientation
        /// value.
        /// </summary>
        ReportViewerView CreateReportViewerView(string title, string htmlContent, string helpUrl, PageOrientation pageOrientation, int winFormOwnerHandle = 0);

        /// <summary>
        /// conns defaults to null, so the manager can be requested without a Connections object.
        /// </summary>
        ConnectionManagerView CreateConnectionManagerView(Pelviria.Pro.WPF.Connections.Connections conns = null, int winFormOwnerHandle = 0);

        /// <summary>
        /// Shares its parameter list with CreatePosOrderDetailsView and
        /// CreateOrderDetailsProductsViewModel. Here and in the POS creator the owner handle is
        /// required, while the view model creator defaults it to 0.
        /// </summary>
        OrderDetailsProductsView CreateOrderDetailsProductsView(IOrder order, StockControlModes stockControlMode, int winFormOwnerHandle);

        AboutView CreateAboutView();

        PurchaseDetailsProductsView CreatePurchaseDetailsProductsView(Purchase purchase);

        VatAdjustmentsView CreateVatAdjustmentsView(int winFormOwnerHandle = 0);

        VatAdjustmentEditorView CreateVatAdjustmentEditorView(IVatAdjustment vatAdjustment);

        /// <summary>
        /// Takes the changes to display as a list of IStockControlChange items.
        /// </summary>
        AutoStockControlView CreateAutoStockControlView(List<ViewModels.Orders.OrderDetails.StockControl.Differ.IStockControlChange> stockControlChanges, int winFormOwnerHandle);

        ProductPickerLiteView CreateProductPickerLiteView(string message, List<Product> products);

        ConstantTotalEditorView CreateConstantTotalEditorView(IGenericConstantTotalItemListBuilder constantTotalItemListBuilder, string title, string headerText, int selectedToItemId);

        /// <summary>
        /// Receives the current and target quantities as separate ints, plus the
        /// IStateQtyCollection they relate to.
        /// </summary>
        StateQtyReducerView CreateStateQtyReducerView(string description, int currentQty, int targetQty, IStateQtyCollection stateQtyCollection);

        OrderDetailPurchasesView CreateOrderDetailPurchasesView(int orderDetailsId, Pelviria.Shared.Purchases.PurchaseStatus purchaseStatus, int winFormOwnerHandle);

        OrderPickerByAssemblyVersionView CreateOrderPickerByAssemblyVersionView(int assemblyId, int winFormOwnerHandle = 0);

        /// <summary>
        /// Takes the same List&lt;int&gt; of assembly version ids that GetRelatedAssembliesDtos on
        /// the assembly editor adapter accepts.
        /// </summary>
        ProductsRelatedAssembliesView CreateProductsRelatedAssembliesView(List<int> assemblyVersionsList, int winFormOwnerHandle = 0);

        /// <summary>
        /// Receives the purchase details view model itself rather than an id, the same type the
        /// status factory and purchase data adapter take.
        /// </summary>
        PurchaseReceiverView CreatePurchaseReceiverView(ViewModels.Purchases.PurchaseDetails.PurchaseDetailsProductsViewModel viewModel, int winFormOwnerHandle = 0);
        void CloseAllWpfWindows();

        PosOrderDetailsView CreatePosOrderDetailsView(IOrder order, StockControlModes stockControlMode, int winFormOwnerHandle);


        TraceLogViewer CreateTraceLogViewerView(int winFormOwnerHandle = 0);

        SupervisorApprovalView CreateSupervisorApprovalView(string permissionDescription, string permissionMnemonic);

        StockReallocatorView CreateStockReallocatorView(int sku, int qty, int winFormOwnerHandle = 0);

        /// <summary>
        /// This is the one creator returning a view model rather than a view, with the owner handle
        /// optional.
        /// </summary>
        OrderDetailsProductsViewModel CreateOrderDetailsProductsViewModel(IOrder order, StockControlModes stockControlMode, int winFormOwnerHandle = 0);

        QtyPrompterView CreateQtyPrompterView(int maxQty);
    }
}
