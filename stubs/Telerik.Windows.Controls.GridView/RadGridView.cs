// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.GridView.dll): GridViewDataControl/RadGridView, a plain
// WPF items control showing its items as rows of cells under a header of columns, with cell editing and validation
// events, row details, filters, footers with aggregates, keyboard delete/insert, and export. Written from Pelviria's
// callers (events and members they hook or call); no grouping, sorting or column drag-reordering.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Media;
using Telerik.Windows.Controls.GridView;
using Telerik.Windows.Data;

namespace Telerik.Windows.Controls
{
    public partial class GridViewDataControl : MultiSelector
    {
        public static readonly DependencyProperty RowDetailsTemplateProperty = Register(nameof(RowDetailsTemplate), (DataTemplate)null);
        public static readonly DependencyProperty RowDetailsTemplateSelectorProperty = Register(nameof(RowDetailsTemplateSelector), (DataTemplateSelector)null);
        public static readonly DependencyProperty AlternateRowBackgroundProperty = Register(nameof(AlternateRowBackground), (Brush)Brushes.WhiteSmoke);
        public static readonly DependencyProperty IsReadOnlyProperty = Register(nameof(IsReadOnly), false);
        public static readonly DependencyProperty CanUserInsertRowsProperty = Register(nameof(CanUserInsertRows), false);
        public static readonly DependencyProperty CanUserDeleteRowsProperty = Register(nameof(CanUserDeleteRows), true);
        /// <summary>
        /// In this stub, CanUserReorderColumns, CanUserSearch, ShowGroupPanel and
        /// FrozenColumnsSplitterVisibility only rebuild the layout. No group panel, search panel or
        /// frozen-column splitter is shown, and headers cannot be dragged to reorder columns. In
        /// Telerik these properties show the group panel and the search panel and let column
        /// headers be dragged.
        /// </summary>
        public static readonly DependencyProperty CanUserReorderColumnsProperty = Register(nameof(CanUserReorderColumns), true);
        public static readonly DependencyProperty CanUserSearchProperty = Register(nameof(CanUserSearch), false);
        public static readonly DependencyProperty ShowGroupPanelProperty = Register(nameof(ShowGroupPanel), true);
        public static readonly DependencyProperty ShowColumnFootersProperty = Register(nameof(ShowColumnFooters), false);
        public static readonly DependencyProperty AutoGenerateColumnsProperty = Register(nameof(AutoGenerateColumns), true);
        public static readonly DependencyProperty IsFilteringAllowedProperty = Register(nameof(IsFilteringAllowed), true);
        public static readonly DependencyProperty FrozenColumnsSplitterVisibilityProperty = Register(nameof(FrozenColumnsSplitterVisibility), Visibility.Visible);
        public static readonly DependencyProperty RowIndicatorVisibilityProperty = Register(nameof(RowIndicatorVisibility), Visibility.Visible);
        public static readonly DependencyProperty SelectionModeProperty = DependencyProperty.Register(nameof(SelectionMode), typeof(SelectionMode),
            typeof(GridViewDataControl), new PropertyMetadata(SelectionMode.Single, (d, e) => ((GridViewDataControl)d).CanSelectMultipleItems = (SelectionMode)e.NewValue != SelectionMode.Single));

        private static DependencyProperty Register<T>(string name, T defaultValue) =>
            DependencyProperty.Register(name, typeof(T), typeof(GridViewDataControl),
                new PropertyMetadata(defaultValue, (d, e) => ((GridViewDataControl)d).RefreshLayout()));

        private readonly ContentPresenter _header = new ContentPresenter();
        private readonly ContentPresenter _footer = new ContentPresenter();
        private bool _dataLoadingPending;
        private object _pendingInsert;

        static GridViewDataControl()
        {
            var border = new FrameworkElementFactory(typeof(Border));
            border.SetValue(Border.BackgroundProperty, new TemplateBindingExtension(BackgroundProperty));
            border.SetValue(Border.BorderBrushProperty, new TemplateBindingExtension(BorderBrushProperty));
            border.SetValue(Border.BorderThicknessProperty, new TemplateBindingExtension(BorderThicknessProperty));
            var scroll = new FrameworkElementFactory(typeof(ScrollViewer));
            scroll.SetValue(ScrollViewer.HorizontalScrollBarVisibilityProperty, ScrollBarVisibility.Auto);
            scroll.SetValue(ScrollViewer.VerticalScrollBarVisibilityProperty, ScrollBarVisibility.Auto);
            var dock = new FrameworkElementFactory(typeof(DockPanel), "PART_Layout");
            dock.AppendChild(new FrameworkElementFactory(typeof(ItemsPresenter)));
            scroll.AppendChild(dock);
            border.AppendChild(scroll);
            TemplateProperty.OverrideMetadata(typeof(GridViewDataControl),
                new FrameworkPropertyMetadata(new ControlTemplate(typeof(GridViewDataControl)) { VisualTree = border }));
            BorderBrushProperty.OverrideMetadata(typeof(GridViewDataControl), new FrameworkPropertyMetadata(Brushes.Gray));
            BorderThicknessProperty.OverrideMetadata(typeof(GridViewDataControl), new FrameworkPropertyMetadata(new Thickness(1)));
            FocusableProperty.OverrideMetadata(typeof(GridViewDataControl), new FrameworkPropertyMetadata(true));
        }

        public GridViewDataControl()
        {
            Columns.CollectionChanged += OnColumnsChanged;
            FilterDescriptors.CollectionChanged += (s, e) =>
            {
                if (Items.CanFilter)
                    Items.Filter = FilterDescriptors.Count == 0 ? null : new Predicate<object>(FilterDescriptors.Matches);
            };
            DockPanel.SetDock(_header, Dock.Top);
            DockPanel.SetDock(_footer, Dock.Bottom);
            Loaded += (s, e) =>
            {
                if (_dataLoadingPending)
                    LoadData();
            };
        }

        public GridViewColumnCollection Columns { get; } = new GridViewColumnCollection();
        public FilterDescriptorCollection FilterDescriptors { get; } = new FilterDescriptorCollection();
        public System.Collections.ObjectModel.ObservableCollection<GridViewCellInfo> SelectedCells { get; } = new System.Collections.ObjectModel.ObservableCollection<GridViewCellInfo>();

        public DataTemplate RowDetailsTemplate { get => (DataTemplate)GetValue(RowDetailsTemplateProperty); set => SetValue(RowDetailsTemplateProperty, value); }
        public DataTemplateSelector RowDetailsTemplateSelector { get => (DataTemplateSelector)GetValue(RowDetailsTemplateSelectorProperty); set => SetValue(RowDetailsTemplateSelectorProperty, value); }
        public Brush AlternateRowBackground { get => (Brush)GetValue(AlternateRowBackgroundProperty); set => SetValue(AlternateRowBackgroundProperty, value); }
        public bool IsReadOnly { get => (bool)GetValue(IsReadOnlyProperty); set => SetValue(IsReadOnlyProperty, value); }
        public bool CanUserInsertRows { get => (bool)GetValue(CanUserInsertRowsProperty); set => SetValue(CanUserInsertRowsProperty, value); }
        public bool CanUserDeleteRows { get => (bool)GetValue(CanUserDeleteRowsProperty); set => SetValue(CanUserDeleteRowsProperty, value); }
        public bool CanUserReorderColumns { get => (bool)GetValue(CanUserReorderColumnsProperty); set => SetValue(CanUserReorderColumnsProperty, value); }
        public bool CanUserSearch { get => (bool)GetValue(CanUserSearchProperty); set => SetValue(CanUserSearchProperty, value); }
        public bool ShowGroupPanel { get => (bool)GetValue(ShowGroupPanelProperty); set => SetValue(ShowGroupPanelProperty, value); }
        public bool ShowColumnFooters { get => (bool)GetValue(ShowColumnFootersProperty); set => SetValue(ShowColumnFootersProperty, value); }
        public bool AutoGenerateColumns { get => (bool)GetValue(AutoGenerateColumnsProperty); set => SetValue(AutoGenerateColumnsProperty, value); }
        public bool IsFilteringAllowed { get => (bool)GetValue(IsFilteringAllowedProperty); set => SetValue(IsFilteringAllowedProperty, value); }
        public Visibility FrozenColumnsSplitterVisibility { get => (Visibility)GetValue(FrozenColumnsSplitterVisibilityProperty); set => SetValue(FrozenColumnsSplitterVisibilityProperty, value); }
        public Visibility RowIndicatorVisibility { get => (Visibility)GetValue(RowIndicatorVisibilityProperty); set => SetValue(RowIndicatorVisibilityProperty, value); }
        public SelectionMode SelectionMode { get => (SelectionMode)GetValue(SelectionModeProperty); set => SetValue(SelectionModeProperty, value); }

        /// <summary>Evaluated on each item; a row shows its expander (and so its details) only where it gives true.</summary>
        public Binding IsExpandableBinding { get; set; }

        /// <summary>The row whose details hold this grid, for a grid nested in another grid's row details.</summary>
        public GridViewRow ParentRow => this.ParentOfType<GridViewRow>();

        public GridViewCell CurrentCell { get; private set; }

        public GridViewCellInfo CurrentCellInfo
        {
            get => CurrentCell == null ? null : new GridViewCellInfo(CurrentCell.ParentRow.Item, CurrentCell.Column);
            set => SetCurrentCell(value == null ? null : FindCell(value.Item, value.Column));
        }

        internal IEnumerable<GridViewColumn> VisibleColumns => Columns.Where(c => c.IsVisible).OrderBy(c => c.DisplayIndex);

        public event EventHandler<GridViewDataLoadingEventArgs> DataLoading;
        public event EventHandler<GridViewPreparingCellForEditEventArgs> PreparingCellForEdit;
        public event EventHandler<GridViewPreparingCellForEditEventArgs> PreparedCellForEdit;
        public event EventHandler<GridViewCellValidatingEventArgs> CellValidating;
        public event EventHandler<GridViewCellEditEndedEventArgs> CellEditEnded;
        public event EventHandler<GridViewRowValidatingEventArgs> RowValidating;
        public event EventHandler<GridViewRowEditEndedEventArgs> RowEditEnded;
        public event EventHandler<GridViewDeletingEventArgs> Deleting;
        public event EventHandler<GridViewDeletedEventArgs> Deleted;
        public event EventHandler<GridViewAddingNewEventArgs> AddingNewDataItem;
        public event EventHandler<SelectionChangingEventArgs> SelectionChanging;
        public event EventHandler<ColumnWidthChangedEventArgs> ColumnWidthChanged;
        public event EventHandler<GridViewColumnEventArgs> ColumnReordered;
        public event EventHandler<RowEventArgs> RowIsExpandedChanged;
        public event EventHandler<CellEventArgs> CellLoaded;

        internal void OnPreparingCellForEdit(GridViewPreparingCellForEditEventArgs e) => PreparingCellForEdit?.Invoke(this, e);
        internal void OnPreparedCellForEdit(GridViewPreparingCellForEditEventArgs e) => PreparedCellForEdit?.Invoke(this, e);
        internal void OnCellValidating(GridViewCellValidatingEventArgs e) => CellValidating?.Invoke(this, e);
        internal void OnCellEditEnded(GridViewCellEditEndedEventArgs e) => CellEditEnded?.Invoke(this, e);
        internal void OnColumnWidthChanged(ColumnWidthChangedEventArgs e) => ColumnWidthChanged?.Invoke(this, e);
        internal void OnColumnReordered(GridViewColumnEventArgs e) => ColumnReordered?.Invoke(this, e);
        internal void OnRowIsExpandedChanged(RowEventArgs e) => RowIsExpandedChanged?.Invoke(this, e);
        internal void OnCellLoaded(CellEventArgs e) => CellLoaded?.Invoke(this, e);

        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();
            if (GetTemplateChild("PART_Layout") is DockPanel layout && !layout.Children.Contains(_header))
            {
                layout.Children.Insert(0, _footer);
                layout.Children.Insert(0, _header);
            }
            RefreshLayout();
        }

        protected override DependencyObject GetContainerForItemOverride() => new GridViewRow();

        protected override bool IsItemItsOwnContainerOverride(object item) => item is GridViewRow;

        protected override void PrepareContainerForItemOverride(DependencyObject element, object item)
        {
            base.PrepareContainerForItemOverride(element, item);
            var row = (GridViewRow)element;
            row.GridViewDataControl = this;
            row.Item = item;
            row.DataContext = item;
            row.Index = Items.IndexOf(item);
            row.BuildCells();
        }

        protected override void OnItemsSourceChanged(IEnumerable oldValue, IEnumerable newValue)
        {
            base.OnItemsSourceChanged(oldValue, newValue);
            _dataLoadingPending = true;
            if (IsLoaded)
                LoadData();
        }

        protected override void OnItemsChanged(NotifyCollectionChangedEventArgs e)
        {
            base.OnItemsChanged(e);
            RefreshFooter();
            foreach (var row in Rows)
            {
                row.Index = Items.IndexOf(row.Item);
                row.UpdateBackground();
            }
        }

        private void LoadData()
        {
            _dataLoadingPending = false;
            DataLoading?.Invoke(this, new GridViewDataLoadingEventArgs(ItemsSource));
            if (AutoGenerateColumns && Columns.Count == 0 && ItemsSource != null)
                GenerateColumns();
            RefreshFooter();
        }

        /// <summary>
        /// Every public property without index parameters becomes a column headed by its own name,
        /// and no attributes are read. Telerik also honours attributes such as Display
        /// (AutoGenerateField, Name) and Browsable to skip or rename generated columns.
        /// </summary>
        private void GenerateColumns()
        {
            var itemType = ItemsSource.GetType().GetInterfaces().Concat(new[] { ItemsSource.GetType() })
                .Where(t => t.IsGenericType && t.GetGenericTypeDefinition() == typeof(IEnumerable<>))
                .Select(t => t.GetGenericArguments()[0]).FirstOrDefault() ?? ItemsSource.Cast<object>().FirstOrDefault()?.GetType();
            if (itemType == null)
                return;
            foreach (var property in itemType.GetProperties().Where(p => p.GetIndexParameters().Length == 0))
                Columns.Add(new GridViewDataColumn { DataMemberBinding = new Binding(property.Name), Header = property.Name, IsReadOnly = !property.CanWrite, DataType = property.PropertyType });
        }

        private void OnColumnsChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            foreach (var column in e.OldItems?.Cast<GridViewColumn>() ?? Enumerable.Empty<GridViewColumn>())
                column.DataControl = null;
            foreach (var column in Columns)
            {
                column.DataControl = this;
                if (column.DisplayIndex < 0)
                    column.DisplayIndex = Columns.Max(c => c.DisplayIndex) + 1;
            }
            RefreshLayout();
        }

        internal IEnumerable<GridViewRow> Rows =>
            Items.Cast<object>().Select(i => ItemContainerGenerator.ContainerFromItem(i)).OfType<GridViewRow>();

        /// <summary>Rebuilds header, footer and the cells of every shown row from the current columns.</summary>
        internal void RefreshLayout()
        {
            var header = new Grid();
            var column = 0;
            foreach (var gridColumn in VisibleColumns)
            {
                header.ColumnDefinitions.Add(new ColumnDefinition { Width = gridColumn.Width.ToGridLength() });
                var cell = new GridViewHeaderCell(gridColumn);
                var grip = cell.CreateResizeGrip();
                Grid.SetColumn(cell, column);
                Grid.SetColumn(grip, column++);
                header.Children.Add(cell);
                header.Children.Add(grip);
            }
            header.Margin = new Thickness(18, 0, 0, 0);
            _header.Content = header;
            foreach (var row in Rows)
                row.BuildCells();
            RefreshFooter();
        }

        private void RefreshFooter()
        {
            var columns = VisibleColumns.ToList();
            // In this stub the footer appears whenever any shown column has aggregate functions,
            // even with ShowColumnFooters false. In Telerik the column footers are shown only when
            // ShowColumnFooters is true.
            if (!ShowColumnFooters && !columns.Any(c => c.AggregateFunctions.Count > 0))
            {
                _footer.Content = null;
                return;
            }
            var footer = new Grid { Margin = new Thickness(18, 0, 0, 0) };
            for (var i = 0; i < columns.Count; i++)
            {
                footer.ColumnDefinitions.Add(new ColumnDefinition { Width = columns[i].Width.ToGridLength() });
                var cell = new GridViewFooterCell(columns[i], FooterText(columns[i]));
                Grid.SetColumn(cell, i);
                footer.Children.Add(cell);
            }
            _footer.Content = footer;
        }

        internal string FooterText(GridViewColumn column)
        {
            var values = Items.Cast<object>().Select(column.GetValueForItem).ToList();
            return string.Join("  ", column.AggregateFunctions.Select(f => f.FormatResult(values)));
        }

        internal bool IsRowExpandable(object item)
        {
            if (RowDetailsTemplate == null && RowDetailsTemplateSelector == null)
                return false;
            return IsExpandableBinding == null || BindingEvaluator.Evaluate(item, new Binding(IsExpandableBinding.Path.Path)) is true;
        }

        private GridViewCell FindCell(object item, GridViewColumn column) =>
            (ItemContainerGenerator.ContainerFromItem(item) as GridViewRow)?.Cells.FirstOrDefault(c => c.Column == column);

        internal void SetCurrentCell(GridViewCell cell)
        {
            if (CurrentCell == cell)
                return;
            if (CurrentCell != null && CurrentCell.ParentRow != cell?.ParentRow && !CommitEdit())
                return;
            CurrentCell = cell;
            cell?.Focus();
        }

        /// <summary>Selects the row's item (Ctrl adds or removes it where several may be selected), unless a SelectionChanging handler cancels.</summary>
        internal void SelectRow(GridViewRow row, ModifierKeys modifiers)
        {
            var toggle = SelectionMode != SelectionMode.Single && modifiers.HasFlag(ModifierKeys.Control);
            var added = toggle && SelectedItems.Contains(row.Item) ? new List<object>() : new List<object> { row.Item };
            var removed = toggle ? (SelectedItems.Contains(row.Item) ? new List<object> { row.Item } : new List<object>())
                : SelectedItems.Cast<object>().Where(i => i != row.Item).ToList();
            if (added.Count == 0 && removed.Count == 0 && SelectedItems.Contains(row.Item))
                return;
            var changing = new SelectionChangingEventArgs(added, removed);
            SelectionChanging?.Invoke(this, changing);
            if (changing.Cancel)
                return;
            if (!toggle)
                SelectedItem = row.Item;
            else if (removed.Count > 0)
                SelectedItems.Remove(row.Item);
            else
                SelectedItems.Add(row.Item);
        }

        protected override void OnSelectionChanged(SelectionChangedEventArgs e)
        {
            base.OnSelectionChanged(e);
            SelectedCells.Clear();
            foreach (var item in Items.Cast<object>().Where(SelectedItems.Contains))
                foreach (var column in VisibleColumns)
                    SelectedCells.Add(new GridViewCellInfo(item, column));
            foreach (var row in Rows)
                row.UpdateBackground();
        }

        /// <summary>Puts the current cell (or the first editable cell of the selected row) into edit mode.</summary>
        public bool BeginEdit()
        {
            var cell = CurrentCell;
            if (cell == null && SelectedItem != null)
                cell = (ItemContainerGenerator.ContainerFromItem(SelectedItem) as GridViewRow)?.Cells.FirstOrDefault(c => !c.Column.IsReadOnly);
            if (cell == null)
                return false;
            SetCurrentCell(cell);
            return cell.BeginEdit();
        }

        /// <summary>Commits every cell in edit, then validates and ends the edit of their rows.</summary>
        public bool CommitEdit()
        {
            foreach (var row in Rows.Where(r => r.Cells.Any(c => c.IsInEditMode)).ToList())
            {
                if (!row.CommitEdit())
                    return false;
                var operation = Equals(row.Item, _pendingInsert) ? GridViewEditOperationType.Insert : GridViewEditOperationType.Edit;
                var validating = new GridViewRowValidatingEventArgs(row, operation);
                RowValidating?.Invoke(this, validating);
                if (!validating.IsValid)
                    return false;
                _pendingInsert = null;
                RowEditEnded?.Invoke(this, new GridViewRowEditEndedEventArgs(row, GridViewEditAction.Commit, operation));
            }
            return true;
        }

        /// <summary>Drops the edits in progress; a row inserted and not yet committed is removed again.</summary>
        public bool CancelEdit()
        {
            foreach (var row in Rows.Where(r => r.Cells.Any(c => c.IsInEditMode)).ToList())
            {
                row.CancelEdit();
                var operation = Equals(row.Item, _pendingInsert) ? GridViewEditOperationType.Insert : GridViewEditOperationType.Edit;
                RowEditEnded?.Invoke(this, new GridViewRowEditEndedEventArgs(row, GridViewEditAction.Cancel, operation));
            }
            if (_pendingInsert != null)
                SourceList?.Remove(_pendingInsert);
            _pendingInsert = null;
            return true;
        }

        private IList SourceList => ItemsSource as IList ?? (ItemsSource == null ? (IList)Items : null);

        /// <summary>Deletes the selected items from the source list unless a Deleting handler cancels.</summary>
        public void DeleteSelectedItems()
        {
            var items = SelectedItems.Cast<object>().ToList();
            if (items.Count == 0 || IsReadOnly || SourceList == null)
                return;
            var deleting = new GridViewDeletingEventArgs(items);
            Deleting?.Invoke(this, deleting);
            if (deleting.Cancel)
                return;
            foreach (var item in items)
                SourceList.Remove(item);
            Deleted?.Invoke(this, new GridViewDeletedEventArgs(items));
        }

        /// <summary>Adds a new item (from AddingNewDataItem, else the item type's default constructor) and edits it.</summary>
        public bool BeginInsert()
        {
            if (IsReadOnly || SourceList == null || !CommitEdit())
                return false;
            var adding = new GridViewAddingNewEventArgs();
            AddingNewDataItem?.Invoke(this, adding);
            if (adding.Cancel)
                return false;
            var item = adding.NewObject;
            if (item == null)
            {
                var itemType = SourceList.GetType().GetGenericArguments().FirstOrDefault();
                if (itemType == null || itemType.GetConstructor(Type.EmptyTypes) == null)
                    return false;
                item = Activator.CreateInstance(itemType);
            }
            SourceList.Add(item);
            _pendingInsert = item;
            SelectedItem = item;
            UpdateLayout();
            CurrentCell = null;
            return BeginEdit();
        }

        public void Rebind()
        {
            Items.Refresh();
            RefreshLayout();
        }

        /// <summary>Brings the row of the given item into view.</summary>
        public void ScrollIntoView(object item) => (ItemContainerGenerator.ContainerFromItem(item) as FrameworkElement)?.BringIntoView();

        /// <summary>Drops any style set on the grid so it takes its default look again.</summary>
        public void ResetTheme()
        {
            ClearValue(StyleProperty);
            RefreshLayout();
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled)
                return;
            var editing = Rows.Any(r => r.Cells.Any(c => c.IsInEditMode));
            switch (e.Key)
            {
                case Key.F2 when !editing:
                    e.Handled = BeginEdit();
                    break;
                // In this stub Enter only commits the edit. Telerik's default keyboard handling
                // for Enter also moves the current cell down to the next row.
                case Key.Enter when editing:
                    e.Handled = true;
                    CommitEdit();
                    break;
                case Key.Escape when editing:
                    e.Handled = true;
                    CancelEdit();
                    break;
                case Key.Delete when !editing && CanUserDeleteRows:
                    e.Handled = true;
                    DeleteSelectedItems();
                    break;
                case Key.Insert when !editing && CanUserInsertRows:
                    e.Handled = true;
                    BeginInsert();
                    break;
            }
        }
    }

    public class RadGridView : GridViewDataControl
    {
    }
}
