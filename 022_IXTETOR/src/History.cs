/*
 * Writes audit entries to the Histories set through the data service context and reads them back
 * as a flat list. Each event method builds one IXTETOR.db.History row with the user, description,
 * event type number and local time. It sets at most the one or two link columns its name points
 * to, then hands the row to Add, which inserts and saves it. List calls the History_List service
 * operation instead and deserialises the single string it returns. Every method gets a context
 * from RenvaTraConnector when none is passed, and rethrows whatever Exceptions.TranslatedException
 * returns for any exception it catches.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;
using System.Data.Services.Client;

namespace IXTETOR
{
    public static class History
    {
        /// <summary>
        /// Row shape for the history list, filled only by deserialising the History_List result in
        /// List. User, event type and the order, customer and stock links arrive here as text, not
        /// as the numeric ids the event methods store.
        /// </summary>
        public class HistoryListViewData
        {
            public DateTime DateTime { get; set; }
            public string UserName { get; set; }
            public string EventType { get; set; }
            public string OrderNo { get; set; }
            public string CustomerNo { get; set; }
            public string StockId { get; set; }
            public string Description { get; set; }
        }

        /// <summary>
        /// Each event method writes the member's int into EventTypeId, so htSecurity is saved as 3.
        /// Changing a value would change the meaning of rows already stored under it.
        /// </summary>
        public enum HistoryEventType
        {
            htInformation = 0,
            htWarning = 1,
            htError = 2,
            htSecurity = 3,
        }

        /// <summary>
        /// Returns null rather than an empty list when the service operation yields no string, so
        /// callers must check for null before iterating.
        /// </summary>
        public static List<HistoryListViewData> List(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                // The operation returns the whole history as one string. SingleOrDefault takes
                // that value, gives null when nothing comes back and throws if more than one value
                // is returned.
                var customers = ctx.Execute<string>(new Uri("History_List", UriKind.Relative)).SingleOrDefault();

                if (customers == null) return null;

                // Helpers.Deserialise returns object, hence the cast to the list type that was
                // asked for.
                return (List<HistoryListViewData>)Helpers.Deserialise(customers, typeof(List<HistoryListViewData>));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Inserts a prepared row and returns its HistoryId. The id is read after SaveChanges so
        /// that the caller gets the key written back by the save.
        /// </summary>
        public static int Add(IXTETOR.db.History History, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                ctx.AddToHistories(History);
                ctx.SaveChanges();

                return History.HistoryId;
            }
            catch (Exception ex) 
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Records an event against a customer. CustomerId may be null, which leaves the row linked
        /// only to the user.
        /// </summary>
        public static void CustomerEvent(int UserId, string Description, HistoryEventType EventType, int? CustomerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var History = new IXTETOR.db.History();
                History.CustomerId = CustomerId;
                History.UserId = UserId;
                History.Description = Description;
                History.EventTypeId = (int)EventType;
                // Local time, not UTC, is stored, so rows written in different time zones do not
                // compare directly.
                History.DateTime = DateTime.Now;

                Add(History);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Links the event to one stock item. The overload below links it to a category and
        /// sub-category instead.
        /// </summary>
        public static void ProductEvent(int UserId, string Description, HistoryEventType EventType, int? StockId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var History = new IXTETOR.db.History();
                History.StockId = StockId;
                History.UserId = UserId;
                History.Description = Description;
                History.EventTypeId = (int)EventType;
                History.DateTime = DateTime.Now;

                Add(History);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// CategoryId goes to ItemTypeId and SubCategoryId to SubItemTypeId. SubCategoryId has no
        /// default, so a call with only four arguments always resolves to the stock overload above.
        /// </summary>
        public static void ProductEvent(int UserId, string Description, HistoryEventType EventType, int? CategoryId, int? SubCategoryId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var History = new IXTETOR.db.History();
                History.ItemTypeId = CategoryId;
                History.SubItemTypeId = SubCategoryId;
                History.UserId = UserId;
                History.Description = Description;
                History.EventTypeId = (int)EventType;
                History.DateTime = DateTime.Now;

                Add(History);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static void SupplierEvent(int UserId, string Description, HistoryEventType EventType, int? SupplierId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var History = new IXTETOR.db.History();
                History.SupplierId = SupplierId;
                History.UserId = UserId;
                History.Description = Description;
                History.EventTypeId = (int)EventType;
                History.DateTime = DateTime.Now;

                Add(History);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// The manufacturer id is stored in the ManuId column.
        /// </summary>
        public static void ManufacturerEvent(int UserId, string Description, HistoryEventType EventType, int? ManufacturerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var History = new IXTETOR.db.History();
                History.ManuId = ManufacturerId;
                History.UserId = UserId;
                History.Description = Description;
                History.EventTypeId = (int)EventType;
                History.DateTime = DateTime.Now;

                Add(History);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static void ConfigEvent(int UserId, string Description, HistoryEventType EventType, int? ConfigId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var History = new IXTETOR.db.History();
                History.ConfigId = ConfigId;
                History.UserId = UserId;
                History.Description = Description;
                History.EventTypeId = (int)EventType;
                History.DateTime = DateTime.Now;

                Add(History);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Stores PermissionId in PermissionsId. The event type still comes from the caller, so
        /// htSecurity is not implied by using this method.
        /// </summary>
        public static void SecurityEvent(int UserId, string Description, HistoryEventType EventType, int? PermissionId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var History = new IXTETOR.db.History();
                History.PermissionsId = PermissionId;
                History.UserId = UserId;
                History.Description = Description;
                History.EventTypeId = (int)EventType;
                History.DateTime = DateTime.Now;

                Add(History);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static void OrderEvent(int UserId, string Description, HistoryEventType EventType, int? OrderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var History = new IXTETOR.db.History();
                History.OrderNo = OrderNo;
                History.UserId = UserId;
                History.Description = Description;
                History.EventTypeId = (int)EventType;
                History.DateTime = DateTime.Now;

                Add(History);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Fills the same OrderNo column as OrderEvent, so the stored rows differ only by their
        /// description and event type.
        /// </summary>
        public static void JobAssignmentEvent(int UserId, string Description, HistoryEventType EventType, int? OrderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var History = new IXTETOR.db.History();
                History.OrderNo = OrderNo;
                History.UserId = UserId;
                History.Description = Description;
                History.EventTypeId = (int)EventType;
                History.DateTime = DateTime.Now;

                Add(History);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Backup entries carry no link column, only user, description, type and time.
        /// </summary>
        public static void BackupEvent(int UserId, string Description, HistoryEventType EventType, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var History = new IXTETOR.db.History();
                History.UserId = UserId;
                History.Description = Description;
                History.EventTypeId = (int)EventType;
                History.DateTime = DateTime.Now;

                Add(History);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
