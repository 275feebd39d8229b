namespace Pelviria.Shared
{
    /// <summary>
    /// Static class containing constants for the various listened for keys and message types in the message bus.
    /// </summary>
    public static class MessageBus
    {
        /// <summary>
        /// Key sent when message bus is sending details of product stock levels having changed
        /// </summary>
        public const string ProductStockLevelChangedMessage = "ProductStockLevelChangedMessage";
        /// <summary>
        /// Key sent when message bus is sending details of product price having changed
        /// </summary>
        public const string ProductPriceChangedMessage = "ProductPriceChangedMessage";
        /// <summary>
        /// Key sent when message bus is sending details of a product that has been modified in some way
        /// </summary>
        public const string ProductModifiedMessage = "ProductModifiedMessage";
        /// <summary>
        /// Key sent when message bus is sending details of a reconciliation that has been edited
        /// </summary>
        public const string ReconciliationEditedMessage = "ReconciliationEditedMessage";
        /// <summary>
        /// Key sent when message bus is sending details of a reconciliation that has been completed
        /// </summary>
        public const string ReconciliationCompleteMessage = "ReconciliationCompleteMessage";
        /// <summary>
        /// Key sent when message bus is sending details of a change to assignment of materials against a job
        /// </summary>
        public const string JobAssignmentsChangedMessage = "JobAssignmentsChangedMessage";
        /// <summary>
        /// Key sent when message bus is sending details of product details windows having closed
        /// </summary>
        public const string ViewProductDetailsClosedMessage = "ViewProductDetailsClosedMessage";
        /// <summary>
        /// Key sent when message bus is sending details of launch product catalogues request from another view
        /// </summary>
        public const string ViewLaunchProductsWindowMessage = "ViewLaunchProductsWindowMessage";
        /// <summary>
        /// Key sent when message bus is sending details of request to launch a purchase details view.
        /// </summary>
        public const string ViewLaunchPurchaseDetailsMessage = "ViewLaunchPurchaseDetailsMessage";
        /// <summary>
        /// Key sent when message bus is sending details of request to launch an order details view.
        /// </summary>
        public const string ViewLaunchOrderDetailsMessage = "ViewLaunchOrderDetailsMessage";
        /// <summary>
        /// Key sent when message bus is sending details of request to launch a supplier details view.
        /// </summary>
        public const string ViewLaunchSupplierDetailsMessage = "ViewLaunchSupplierDetailsMessage";
        /// <summary>
        /// Key sent when message bus is sending details of request to launch a product details view.
        /// </summary>
        public const string ViewLaunchProductDetailsMessage = "ViewLaunchProductDetailsMessage";
        /// <summary>
        /// Key sent when message bus is sending details of request to launch a customer details view.
        /// </summary>
        public const string ViewLaunchCustomerDetailsMessage = "ViewLaunchCustomerDetailsMessage";
        /// <summary>
        /// Key sent across message bus when a new knowledgebase category has been entered.
        /// </summary>
        public const string KnowledgebaseCategoryAddedMessage = "KnowledgebaseCategoryAddedMessage";
        /// <summary>
        /// Key sent across message bus when a knowledgebase category has been changed.
        /// </summary>
        public const string KnowledgebaseCategoryChangedMessage = "KnowledgebaseCategoryChangedMessage";
        /// <summary>
        /// Key sent across message bus when a new knowledgebase article has been entered.
        /// </summary>
        public const string KnowledgebaseArticleAddedMessage = "KnowledgebaseArticleAddedMessage";
        /// <summary>
        /// Key sent across message bus when a knowledgebase article has been changed.
        /// </summary>
        public const string KnowledgebaseArticleChangedMessage = "KnowledgebaseArticleChangedMessage";
        /// <summary>
        /// Key sent across message bus when a vat return has been edited
        /// </summary>
        public const string VatReturnEditedMessage = "VatReturnEditedMessage";
        /// <summary>
        /// Key sent across message bus when a vat return has been added
        /// </summary>
        public const string VatReturnAddedMessage = "VatReturnAddedMessage";
        /// <summary>
        /// Key sent across message bus when a vat return has been deleted
        /// </summary>
        public const string VatReturnDeletedMessage = "VatReturnDeletedMessage";
        /// <summary>
        /// Key sent across message bus when a manufacturer has been edited
        /// </summary>
        public const string ManufacturerEditedMessage = "ManufacturerEditedMessage";
        /// <summary>
        /// Key sent across message bus when a manufacturer has been added
        /// </summary>
        public const string ManufacturerAddedMessage = "ManufacturerAddedMessage";
        /// <summary>
        /// Key sent across message bus when a manufacturer has been deleted
        /// </summary>
        public const string ManufacturerDeletedMessage = "ManufacturerDeletedMessage";
        /// <summary>
        /// Key sent across message bus when a commodity code has been added
        /// </summary>
        public const string CommodityCodeAddedMessage = "CommodityCodeAddedMessage";
    }
}
