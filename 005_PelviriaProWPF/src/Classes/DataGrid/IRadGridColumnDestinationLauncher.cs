/*
 * Opens the view that a grid column points to, for the row identified by the key.
 */
using System.Collections.Generic;
using IXTETOR.DAL;

namespace Pelviria.Pro.WPF.Classes.DataGrid
{
    public interface IRadGridColumnDestinationLauncher
    {
        void LaunchDestination(int columnId, int? primaryKey, List<ListViewColumnData> columnDefinitions);
    }
}
