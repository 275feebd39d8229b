/*
 * Contract for a user's list view columns: reading them and saving each column's visibility, width
 * and sort order per user.
 */
using System.Collections.Generic;

namespace IXTETOR.DAL.Interfaces
{
    public interface IListViewsDynamic
    {
        List<ListViewColumnData> ListColumns(int userId, int listViewId);
        void UpdateColumnVisibility(int columnId, bool visible, int userId);
        void UpdateColumnWidth(int columnId, int width, int userId);
        void UpdateColumnSortOrder(int columnId, int sortOrder, int userId);
    }
}
