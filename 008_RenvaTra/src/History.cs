/*
 * Entity for one history event: when it happened, its event type, a description and optional ids
 * of the user and the records it concerns.
 */
namespace RenvaTra
{
    using System;
    
    public class History
    {
        public int HistoryId { get; set; }
        /// <summary>
        /// The property is named DateTime, so its type is written as System.DateTime to avoid
        /// clashing with the property name.
        /// </summary>
        public System.DateTime DateTime { get; set; }
        /// <summary>
        /// The 16 nullable ids are plain values with no navigation properties here, and any of them
        /// can be left empty.
        /// </summary>
        public Nullable<int> UserId { get; set; }
        public int EventTypeId { get; set; }
        public string Description { get; set; }
        public Nullable<int> OrderNo { get; set; }
        public Nullable<int> ConfigId { get; set; }
        public Nullable<int> CustomerId { get; set; }
        public Nullable<int> ItemTypeId { get; set; }
        public Nullable<int> StockId { get; set; }
        public Nullable<int> JobHoursId { get; set; }
        public Nullable<int> ManuId { get; set; }
        public Nullable<int> OrderElementId { get; set; }
        public Nullable<int> OrderPaymentsId { get; set; }
        public Nullable<int> PermissionsId { get; set; }
        public Nullable<int> SubItemTypeId { get; set; }
        public Nullable<int> TaxId { get; set; }
        public Nullable<int> KnowledgeBaseCategoryId { get; set; }
        public Nullable<int> KnowledgeBaseId { get; set; }
        public Nullable<int> SupplierId { get; set; }
    }
}
