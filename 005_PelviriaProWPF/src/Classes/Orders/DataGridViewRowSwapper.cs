/*
 * Moves the selected row of a WinForms DataGridView bound to a DataTable one place up or down by
 * exchanging its SortOrder value with the neighbouring row's. SortOrder values are expected to
 * step by 10, so the neighbour is found by adding or subtracting 10 rather than by grid position.
 * After the swap, the grid selection and current cell follow the row to its new place, and the
 * binding manager's edit is committed.
 */
using System;
using System.Data;
using System.Windows.Forms;
using IXTETOR;
using static Pelviria.Shared.General;
using Direction = Pelviria.Shared.General.Direction;
using MessageBox = System.Windows.Forms.MessageBox;

namespace Pelviria.Pro.WPF.Classes.Orders
{
    public class DataGridViewRowSwapper
    {
        private readonly DataGridView _dataGridView;
        private readonly DataTable _dataTable;

        public DataGridViewRowSwapper(DataGridView dataGridView, DataTable dataTable)
        {
            _dataGridView = dataGridView;
            _dataTable = dataTable;
        }

        public void SwapSelectedRow(Direction direction)
        {
            int selectedRowIndex;

            // A full-row selection takes priority. Otherwise the row of the first selected cell is
            // used, and that cell is deselected.
            if (DataGridViewHasFullRowSelected())
            {
                selectedRowIndex = DataGridViewFirstSelectedRowIndex();
            }
            else if (DataGridViewHasCellsSelected())
            {
                selectedRowIndex = DataGridViewFirstSelectedCellRowIndex();
                _dataGridView.SelectedCells[0].Selected = false;
            }
            else
            {
                MessageBox.Show("No item selected");
                return;
            }

            // Row 0 moving up, or the last grid row moving down, has no neighbour to swap with.
            if ((selectedRowIndex == 0 && direction == Direction.Up) ||
                (selectedRowIndex == _dataGridView.Rows.Count - 1 && direction == Direction.Down))
            {
                //User has hit order up or down at top or bottom, no need to do anything so just return.

                return;
            }

            // -1 means there is no cell column to restore. Because the step above deselected one
            // cell, a single selected cell no longer counts in the check below.
            int selectedCellColumn = -1;

            if (DataGridViewHasCellsSelected())
            {
                selectedCellColumn = DataGridViewFirstSelectedCellColumnIndex();
            }

            var bindingManager = _dataGridView.BindingContext[_dataGridView.DataSource, _dataGridView.DataMember];

            // The row that is swapped is the binding manager's current row, not the grid index
            // found above. A null manager or null current item ends the method.
            DataRow drSelected = ((DataRowView)bindingManager?.Current)?.Row;

            if (drSelected == null)
            {
                return;
            }

            Console.WriteLine($@"SwapSelectedRow() Selected Row: {drSelected["ElementDescription"]} - SortOrder {drSelected["SortOrder"]}");

            // The value is unboxed as int, so the SortOrder column must hold int values.
            int selectedRowSortOrder = (int)drSelected["SortOrder"];

            if (direction == Direction.Down)
            {
                // Example: SortOrder 30 moving down looks for the row with 40. Afterwards the
                // selected row holds 40 and the other row holds 30.
                int indexOfOtherRecord = selectedRowSortOrder + 10;

                // Null if no live row has that SortOrder, as with gaps or duplicates in the
                // sequence; the swap is then skipped.
                DataRow otherDataRow = GetDataRowBySortOrderValue(indexOfOtherRecord);
                if (otherDataRow == null)
                {
                    return;
                }
                Console.WriteLine($@"SwapSelectedRow() drSelected.SortOrder {drSelected["SortOrder"]}, otherDataRow.SortOrder {otherDataRow["SortOrder"]}");
                
                drSelected["SortOrder"] = (int)drSelected["SortOrder"] + 10;
                otherDataRow["SortOrder"] = (int)otherDataRow["SortOrder"] - 10;
            }
            else
            {
                // Moving up mirrors the down case: 30 looks for 20, and the two values are
                // exchanged.
                int indexOfOtherRecord = selectedRowSortOrder - 10;
                
                DataRow otherDataRow = GetDataRowBySortOrderValue(indexOfOtherRecord);
                if (otherDataRow == null)
                {
                    return;
                }
                Console.WriteLine($@"SwapSelectedRow() drSelected.SortOrder {drSelected["SortOrder"]}, otherDataRow.SortOrder {otherDataRow["SortOrder"]}");
                
                drSelected["SortOrder"] = (int)drSelected["SortOrder"] - 10;
                otherDataRow["SortOrder"] = (int)otherDataRow["SortOrder"] + 10;
            }
            
            // Set the style of the moved row in the DataGridView:
            GetMovedRow(selectedRowIndex, direction).Selected = true;

            // If necessary, reset the current cell in the DataGridView:
            if (selectedCellColumn != -1)
            {
                // Puts the current cell in the same column on the grid row the item moved to,
                // which is the row GetMovedRow gives.
                _dataGridView.CurrentCell = GetMovedRow(selectedRowIndex, direction).Cells[selectedCellColumn];
            }

            // Push the change back to the datasource.
            bindingManager.EndCurrentEdit();
        }

        /// <summary>
        /// Scans the table in order and returns the first live row whose SortOrder text equals the
        /// wanted value, or null if none does.
        /// </summary>
        private DataRow GetDataRowBySortOrderValue(int sortOrder)
        {
            foreach (DataRow dr in _dataTable.Rows)
            {
                // Fields of a deleted DataRow cannot be read, so deleted rows are skipped before
                // the SortOrder check.
                if (dr.RowState == DataRowState.Deleted)
                {
                    Console.WriteLine($@"SwapSelectedRow() GetDataRowBySortOrderValue() - Found deleted row.");
                    continue;
                }

                Console.WriteLine($@"SwapSelectedRow() GetDataRowBySortOrderValue() - Got row: {dr["ElementDescription"]}" +
                                  $@" - State: {dr.RowState.ToString()} - SortOrder: {dr["SortOrder"]}");
                
                // Comparing the ToString output matches the boxed column value against the int
                // without a cast.
                if (dr["SortOrder"].ToString() == sortOrder.ToString())
                {
                    return dr;
                }
            }

            return null;
        }

        private DataGridViewRow GetMovedRow(int selectedRowIndex, Direction direction)
        {
            return GetAdjacentRow(selectedRowIndex, direction);
        }

        /// <summary>
        /// Has no bounds check of its own. The top and bottom test in SwapSelectedRow keeps the
        /// index in range.
        /// </summary>
        private DataGridViewRow GetAdjacentRow(int selectedRowIndex, Direction direction)
        {
            // Return the row above or below the specified row:
            if (direction == Direction.Down)
            {
                return _dataGridView.Rows[selectedRowIndex + 1];
            }

            return _dataGridView.Rows[selectedRowIndex - 1];
        }

        private bool DataGridViewHasFullRowSelected()
        {
            return _dataGridView.SelectedRows.Count > 0;
        }

        private bool DataGridViewHasCellsSelected()
        {
            return _dataGridView.SelectedCells.Count > 0;
        }


        private int DataGridViewFirstSelectedCellColumnIndex()
        {
            return _dataGridView.SelectedCells[0].ColumnIndex;
        }

        private int DataGridViewFirstSelectedRowIndex()
        {
            return _dataGridView.SelectedRows[0].Index;
        }

        private int DataGridViewFirstSelectedCellRowIndex()
        {
            // Returns the index of the row that owns the first selected cell.
            return _dataGridView.SelectedCells[0].OwningRow.Index; 
        }

    }
}
