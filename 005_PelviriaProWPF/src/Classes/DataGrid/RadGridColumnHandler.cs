/*
 * Turns column definitions into Telerik grid columns and keeps the grid and the definitions in
 * step. Each column stores its definition's ColumnId in Tag, and hiding a column and reordering
 * rely on that to map a column back to its definition. Building one column runs a fixed sequence:
 * it sets the data type, the alignment, then the display format, and last the footer aggregates.
 * The aggregates embed the display format, so they must come after it. Resetting sort orders reads
 * the on-screen column order and writes it back into the definitions' SortOrder.
 */
using System.Collections.Generic;
using System.Linq;
using IXTETOR.DAL;
using static Pelviria.Shared.ListViews;
using Telerik.Windows.Controls;
using Telerik.Windows.Data;
using Binding = System.Windows.Data.Binding;

namespace Pelviria.Pro.WPF.Classes.DataGrid
{
    public class RadGridColumnHandler : IRadGridColumnHandler
    {
        /// <summary>
        /// Set to true by FormatColumnData and never reset, so after the first column it stays true
        /// for the life of this handler.
        /// </summary>
        public bool ColumnFormatDone { get; set; }

        public void CreateColumns(List<ListViewColumnData> columnDefinitions, RadGridView gridView)
        {
            // Existing columns are removed first, so calling this again rebuilds the grid instead
            // of adding duplicates.
            gridView.Columns.Clear();

            foreach (var columnDefinition in columnDefinitions)
            {
                // Hidden definitions get no column at all, so the grid holds only the visible
                // ones, in list order.
                if (!columnDefinition.ColumnVisible)
                    continue;

                AddGridViewColumn(columnDefinition, gridView);
            }
        }

        public void ShowHideColumn(int columnId, bool visible, List<ListViewColumnData> columnDefinitions, RadGridView gridView)
        {
            if (visible)
            {
                var columnDefinition = columnDefinitions.FirstOrDefault(x => x.ColumnId == columnId);

                // A column shown again is appended at the end of the grid, not put back where it
                // was.
                AddGridViewColumn(columnDefinition, gridView);

                return;
            }

            // Every column's Tag must be a boxed int, as AddGridViewColumn sets it, or this cast
            // throws.
            foreach (GridViewColumn item in gridView.Columns)
            {
                if ((int)item.Tag == columnId)
                {
                    gridView.Columns.Remove(item);

                    // Returning right after Remove stops the loop before it goes on over the
                    // changed collection; only the first column with the id is removed.
                    return;
                }
            }
        }

        private void AddGridViewColumn(ListViewColumnData columnDefinition, RadGridView gridView)
        {
            // Tag carries the ColumnId for later lookups, and the binding path is the definition's
            // Name, so Name must match a property of the row objects.
            var column = new GridViewDataColumn
            {
                Tag = columnDefinition.ColumnId,
                Header = columnDefinition.Text,
                DataMemberBinding = new Binding(columnDefinition.Name),
                Width = columnDefinition.ColumnWidth,
                ShowColumnWhenGrouped = false
            };

            SetColumnType(columnDefinition, column);
            SetColumnTextAlignment(columnDefinition, column);
            // Must run before DoColumnAggregation, which throws if no format step has run and
            // builds its result formats from DataFormatString.
            FormatColumnData(columnDefinition, column);
            DoColumnAggregation(columnDefinition, column);

            gridView.Columns.Add(column);
        }

        public void ResetColumnSortOrders(List<ListViewColumnData> columnDefinitions, RadGridView gridView)
        {
            // The columns are copied into a list so they can be ordered by DisplayIndex, which
            // follows any drag reordering done by the user.
            var list = new List<GridViewColumn>();

            foreach (GridViewColumn column in gridView.Columns)
            {
                list.Add(column);
            }

            // Orders are spaced by ten: columns showing ids 5, 2 and 9 from left to right get
            // SortOrder 10, 20 and 30.
            var sortOrder = 10;

            foreach (var gridViewColumn in list.OrderBy(x => x.DisplayIndex))
            {
                var columnDefinition = columnDefinitions.FirstOrDefault(x => x.ColumnId == (int)gridViewColumn.Tag);

                if (columnDefinition != null)
                {
                    columnDefinition.SortOrder = sortOrder;
                }

                // The counter also moves on for columns without a definition, which leaves a gap.
                // Hidden columns are not in the grid and keep their old SortOrder.
                sortOrder += 10;
            }
        }

        private void DoColumnAggregation(ListViewColumnData columnDefinition, GridViewDataColumn radColumn)
        {
            if (!ColumnFormatDone)
                throw new System.Exception("You must call FormatColumnData() before DoColumnAggregation()!");

            // A null method means the column gets no footer aggregate.
            if (columnDefinition.AggregationMethod == null)
                return;

            switch ((AggregationMethods)columnDefinition.AggregationMethod)
            {
                case AggregationMethods.AverageWithCaption:
                    var avgFunctionCaption = new AverageFunction();
                    avgFunctionCaption.Caption = "Avg. ";
                    // The average is shown with the column's own format: for a money column,
                    // DataFormatString "f2" gives "{0:f2}".
                    avgFunctionCaption.ResultFormatString = "{0:" + radColumn.DataFormatString + "}";
                    radColumn.AggregateFunctions.Add(avgFunctionCaption);
                    break;

                case AggregationMethods.AverageNoCaption:
                    var avgFunction = new AverageFunction();
                    avgFunction.ResultFormatString = "{0:" + radColumn.DataFormatString + "}";
                    radColumn.AggregateFunctions.Add(avgFunction);
                    break;

                // The count options add a CountFunction, so the footer shows the number of rows,
                // formatted as a plain number rather than with the column's format.
                case AggregationMethods.CountWithCaption:
                    var countFunctionWithCaption = new CountFunction();
                    countFunctionWithCaption.Caption = "Count: ";
                    countFunctionWithCaption.ResultFormatString = "{0}";
                    radColumn.AggregateFunctions.Add(countFunctionWithCaption);
                    break;

                case AggregationMethods.CountNoCaption:
                    var countFunction = new CountFunction();
                    countFunction.ResultFormatString = "{0}";
                    radColumn.AggregateFunctions.Add(countFunction);
                    break;

                case AggregationMethods.Max:
                    var maxFunction = new MaxFunction();
                    maxFunction.ResultFormatString = "{0:" + radColumn.DataFormatString + "}";
                    radColumn.AggregateFunctions.Add(maxFunction);
                    break;

                case AggregationMethods.Min:
                    var minFunction = new MinFunction();
                    minFunction.ResultFormatString = "{0:" + radColumn.DataFormatString + "}";
                    radColumn.AggregateFunctions.Add(minFunction);
                    break;

                case AggregationMethods.Sum:
                    var sumFunction = new SumFunction();
                    sumFunction.ResultFormatString = "{0:" + radColumn.DataFormatString + "}";
                    radColumn.AggregateFunctions.Add(sumFunction);
                    break;
            }
        }

        private void FormatColumnData(ListViewColumnData columnDefinition, GridViewDataColumn radColumn)
        {
            // Matching ignores case. Only date and money columns get a display format; for all
            // other types DataFormatString is left unchanged.
            switch (columnDefinition.DataTypeName.ToLower())
            {
                case "date":
                    // Must match the "date" case in SetColumnType, which makes the column a
                    // DateTime column that this pattern can format.
                    radColumn.DataFormatString = "dd-MM-yyyy";
                    break;

                case "money":
                    radColumn.DataFormatString = "f2";
                    break;
            }

            ColumnFormatDone = true;
        }

        private void SetColumnType(ListViewColumnData columnDefinition, GridViewDataColumn radColumn)
        {
            // Maps data type names to CLR types; any name not listed falls back to string.
            switch (columnDefinition.DataTypeName.ToLower())
            {
                case "int":
                    radColumn.DataType = typeof(int);
                    break;

                case "string":
                    radColumn.DataType = typeof(string);
                    break;

                case "date":
                    radColumn.DataType = typeof(System.DateTime);
                    break;

                case "money":
                    radColumn.DataType = typeof(decimal);
                    break;

                case "bit":
                    radColumn.DataType = typeof(bool);
                    break;

                case "float":
                    radColumn.DataType = typeof(float);
                    break;

                default:
                    radColumn.DataType = typeof(string);
                    break;
            }
        }

        private void SetColumnTextAlignment(ListViewColumnData columnDefinition, GridViewDataColumn radColumn)
        {
            // The same alignment is applied to the cells, the header and the footer; an unknown
            // value means left.
            switch (columnDefinition.TextAlignType.ToLower())
            {
                case "left":
                    radColumn.TextAlignment = System.Windows.TextAlignment.Left;
                    radColumn.FooterTextAlignment = System.Windows.TextAlignment.Left;
                    radColumn.HeaderTextAlignment = System.Windows.TextAlignment.Left;
                    break;

                case "center":

                    radColumn.TextAlignment = System.Windows.TextAlignment.Center;
                    radColumn.FooterTextAlignment = System.Windows.TextAlignment.Center;
                    radColumn.HeaderTextAlignment = System.Windows.TextAlignment.Center;
                    break;

                case "right":

                    radColumn.TextAlignment = System.Windows.TextAlignment.Right;
                    radColumn.FooterTextAlignment = System.Windows.TextAlignment.Right;
                    radColumn.HeaderTextAlignment = System.Windows.TextAlignment.Right;
                    break;

                default:

                    radColumn.TextAlignment = System.Windows.TextAlignment.Left;
                    radColumn.FooterTextAlignment = System.Windows.TextAlignment.Left;
                    radColumn.HeaderTextAlignment = System.Windows.TextAlignment.Left;

                    break;
            }
        }
    }
}
