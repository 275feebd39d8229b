/*
 * Builds the columns of a RadGridView from column definitions, shows or hides one column by id,
 * and writes the current column order back into the definitions.
 */
using System.Collections.Generic;
using IXTETOR.DAL;
using Telerik.Windows.Controls;

namespace Pelviria.Pro.WPF.Classes.DataGrid
{
    public interface IRadGridColumnHandler
    {
        void CreateColumns(List<ListViewColumnData> columnDefinitions, RadGridView gridView);
        void ShowHideColumn(int columnId, bool visible, List<ListViewColumnData> columnDefinitions, RadGridView gridView);
        void ResetColumnSortOrders(List<ListViewColumnData> columnDefinitions, RadGridView gridView);
    }
}
