/*
 * Reads and updates each user's layout for a list view: one row per user and column, holding
 * width, visibility and order, linked to a shared column definition. ListColumns joins each user
 * row with its definition and returns ListViewColumnData objects in the user's column order. The
 * three update methods share one pattern: enable tracking, find the row by column id and user id,
 * change one field, save, then disable tracking. Errors are rethrown through
 * Exceptions.TranslatedException.
 */
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;
using Pelviria.Shared;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IXTETOR.DAL
{
    public class ListViewsDynamic : DalBase, IListViewsDynamic
    {
        #region Methods
        /// <summary>
        /// List all the columns for the specified user and listview
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="listViewId"></param>
        /// <returns></returns>
        public List<ListViewColumnData> ListColumns(int userId, int listViewId)
        {
            try
            {
                // Only rows already stored for this user are returned, so a user with no saved
                // layout gets an empty list. Text, name, data type, alignment and aggregation come
                // from the shared definition; width, visibility and order come from the user's
                // row.
                var result = (from l in Ctx.ListViewUsersColumns
                              where l.ListViewColumn.ListViewId == listViewId
                              && l.UserId == userId
                              orderby l.ColumnOrder
                              select new ListViewColumnData
                              {
                                  Text = l.ListViewColumn.Text,
                                  ColumnWidth = l.ColumnWidth,
                                  Name = l.ListViewColumn.Name,
                                  DataTypeName = l.ListViewColumn.DataType.DataTypeName,
                                  TextAlignType = l.ListViewColumn.TextAlignType.Description,
                                  ColumnVisible = l.ColumnVisible,
                                  ColumnId = l.ColumnId,
                                  AggregationMethod = l.ListViewColumn.AggregationMethodId,
                                  AggregationMethodDescription = l.ListViewColumn.AggregationMethodDescription,
                                  SortOrder = l.ColumnOrder,
                                  DestinationViewId = l.ListViewColumn.DestinationViewId
                              }).ToList();
                return result;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Update the visibility of the specified ListViewColumn
        /// </summary>
        /// <param name="columnId"></param>
        /// <param name="visible"></param>
        /// <param name="userId"></param>
        public void UpdateColumnVisibility(int columnId, bool visible, int userId)
        {
            try
            {
                // Tracking must be on before the row is loaded; otherwise the change made to it
                // would not be saved.
                EnableChangeTracking();
                var result = Ctx.ListViewUsersColumns.Where(x => x.ColumnId == columnId && x.UserId == userId).FirstOrDefault();
                // When the user has no row for this column, nothing is written and the call still
                // returns normally.
                if (result != null)
                {
                    result.ColumnVisible = visible;
                    Ctx.UpdateObject(result);
                    Ctx.SaveChanges();
                }
                // If an exception is thrown earlier, this call is skipped and tracking stays on.
                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        
        /// <summary>
        /// Update the width of the specified ListViewColumn
        /// </summary>
        /// <param name="columnId"></param>
        /// <param name="width"></param>
        /// <param name="userId"></param>
        public void UpdateColumnWidth(int columnId, int width, int userId)
        {
            try
            {
                // Uses the same enable, load, change, save and disable order as
                // UpdateColumnVisibility; the width value is stored without any range check.
                EnableChangeTracking();
                var result = Ctx.ListViewUsersColumns.Where(x => x.ColumnId == columnId && x.UserId == userId).FirstOrDefault();
                if (result != null)
                {
                    result.ColumnWidth = width;
                    Ctx.UpdateObject(result);
                    Ctx.SaveChanges();
                }
                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Update the sort order of the specified ListViewColumn
        /// </summary>
        /// <param name="columnId"></param>
        /// <param name="sortOrder"></param>
        /// <param name="userId"></param>
        public void UpdateColumnSortOrder(int columnId, int sortOrder, int userId)
        {
            try
            {
                // Changes only this row's ColumnOrder. Other columns keep their values, so two
                // columns can end up with the same order number.
                EnableChangeTracking();
                var result = Ctx.ListViewUsersColumns.Where(x => x.ColumnId == columnId && x.UserId == userId).FirstOrDefault();
                if (result != null)
                {
                    result.ColumnOrder = sortOrder;
                    Ctx.UpdateObject(result);
                    Ctx.SaveChanges();
                }
                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        #endregion
    }

    /// <summary>
    /// Flattened result row for ListColumns: the user's layout settings merged with the shared
    /// column definition.
    /// </summary>
    public class ListViewColumnData
    {
        public string Text { get; set; }
        public int ColumnWidth { get; set; }
        public string Name { get; set; }
        public string DataTypeName { get; set; }
        /// <summary>
        /// Carries the alignment type's Description text, not its id.
        /// </summary>
        public string TextAlignType { get; set; }
        public bool ColumnVisible { get; set; }
        public int ColumnId { get; set; }

        /// <summary>
        /// Nullable because a column definition may have no aggregation method.
        /// </summary>
        public int? AggregationMethod { get; set; }
        public string AggregationMethodDescription { get; set; }
        /// <summary>
        /// Copied from the user row's ColumnOrder.
        /// </summary>
        public int SortOrder { get; set; }

        /// <summary>
        /// Nullable because a column definition may have no destination view.
        /// </summary>
        public int? DestinationViewId { get; set; }
    }
}
