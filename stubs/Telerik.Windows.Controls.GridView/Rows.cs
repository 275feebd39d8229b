// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.GridView.dll): the grid's row, cell, header and footer
// elements. A row lays its cells out in a Grid whose column widths follow the grid's columns, with a details area below.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Media;

namespace Telerik.Windows.Controls.GridView
{
    public abstract class RadRowItem : Control
    {
        public static readonly DependencyProperty ItemProperty = DependencyProperty.Register(nameof(Item), typeof(object), typeof(RadRowItem));

        public object Item
        {
            get => GetValue(ItemProperty);
            internal set => SetValue(ItemProperty, value);
        }
    }

    public class GridViewRow : RadRowItem
    {
        public static readonly DependencyProperty IsExpandedProperty = DependencyProperty.Register(nameof(IsExpanded), typeof(bool),
            typeof(GridViewRow), new PropertyMetadata(false, (d, e) => ((GridViewRow)d).OnIsExpandedChanged()));
        public static readonly DependencyProperty DetailsVisibilityProperty = DependencyProperty.Register(nameof(DetailsVisibility),
            typeof(Visibility?), typeof(GridViewRow), new PropertyMetadata(null, (d, e) => ((GridViewRow)d).UpdateDetails()));
        public static readonly DependencyProperty IsSelectedProperty = Selector.IsSelectedProperty.AddOwner(typeof(GridViewRow),
            new FrameworkPropertyMetadata(false, (d, e) => ((GridViewRow)d).UpdateBackground()));

        private readonly Grid _cells = new Grid();
        private readonly ContentPresenter _details = new ContentPresenter();
        private readonly ToggleButton _expander = new ToggleButton { Width = 18, Content = "+", Focusable = false, VerticalAlignment = VerticalAlignment.Top };
        private readonly Border _border = new Border { BorderBrush = Brushes.Gainsboro, BorderThickness = new Thickness(0, 0, 0, 1) };

        public GridViewRow()
        {
            var panel = new DockPanel();
            DockPanel.SetDock(_expander, Dock.Left);
            DockPanel.SetDock(_details, Dock.Bottom);
            _expander.SetBinding(ToggleButton.IsCheckedProperty, new Binding(nameof(IsExpanded)) { Source = this, Mode = BindingMode.TwoWay });
            panel.Children.Add(_expander);
            panel.Children.Add(_details);
            panel.Children.Add(_cells);
            _border.Child = panel;
            var root = new FrameworkElementFactory(typeof(ContentPresenter));
            // The row's look is built in code here: a template that only hosts the border,
            // expander, cells and details, with a "+"/"-" text toggle. Telerik's GridViewRow
            // instead takes its template and expander glyph from the applied theme.
            Template = new ControlTemplate(typeof(GridViewRow)) { VisualTree = root };
            Focusable = false;
        }

        public bool IsExpanded { get => (bool)GetValue(IsExpandedProperty); set => SetValue(IsExpandedProperty, value); }
        public Visibility? DetailsVisibility { get => (Visibility?)GetValue(DetailsVisibilityProperty); set => SetValue(DetailsVisibilityProperty, value); }
        public bool IsSelected { get => (bool)GetValue(IsSelectedProperty); set => SetValue(IsSelectedProperty, value); }

        public GridViewDataControl GridViewDataControl { get; internal set; }

        internal int Index { get; set; }

        public IEnumerable<GridViewCell> Cells => _cells.Children.OfType<GridViewCell>();

        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();
            if (VisualTreeHelper.GetChildrenCount(this) > 0 && VisualTreeHelper.GetChild(this, 0) is ContentPresenter presenter)
                presenter.Content = _border;
        }

        /// <summary>(Re)builds one cell per visible column of the grid for Item.</summary>
        internal void BuildCells()
        {
            var grid = GridViewDataControl;
            _cells.Children.Clear();
            _cells.ColumnDefinitions.Clear();
            var column = 0;
            foreach (var gridColumn in grid.VisibleColumns)
            {
                _cells.ColumnDefinitions.Add(new ColumnDefinition { Width = gridColumn.Width.ToGridLength() });
                var cell = new GridViewCell(this, gridColumn);
                Grid.SetColumn(cell, column++);
                _cells.Children.Add(cell);
            }
            _expander.Visibility = grid.IsRowExpandable(Item) ? Visibility.Visible : Visibility.Hidden;
            UpdateDetails();
            UpdateBackground();
        }

        internal void UpdateBackground()
        {
            var grid = GridViewDataControl;
            Background = IsSelected ? SystemColors.HighlightBrush.Clone()
                : grid != null && grid.AlternationCount > 1 && Index % grid.AlternationCount == 1 ? grid.AlternateRowBackground : null;
            if (IsSelected)
                Background.Opacity = 0.3;
            _border.Background = Background;
        }

        private void OnIsExpandedChanged()
        {
            _expander.Content = IsExpanded ? "-" : "+";
            UpdateDetails();
            GridViewDataControl?.OnRowIsExpandedChanged(new RowEventArgs(this));
        }

        private void UpdateDetails()
        {
            var grid = GridViewDataControl;
            var template = grid?.RowDetailsTemplateSelector?.SelectTemplate(Item, this) ?? grid?.RowDetailsTemplate;
            var visible = template != null && (DetailsVisibility ?? (IsExpanded ? Visibility.Visible : Visibility.Collapsed)) == Visibility.Visible;
            _details.ContentTemplate = visible ? template : null;
            _details.Content = visible ? Item : null;
            _details.Visibility = visible ? Visibility.Visible : Visibility.Collapsed;
        }

        public bool CommitEdit() => Cells.Where(c => c.IsInEditMode).ToList().All(c => c.CommitEdit());

        public void CancelEdit()
        {
            foreach (var cell in Cells.Where(c => c.IsInEditMode).ToList())
                cell.CancelEdit();
        }

        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonDown(e);
            GridViewDataControl?.SelectRow(this, Keyboard.Modifiers);
        }
    }

    public abstract class GridViewCellBase : ContentControl
    {
        public GridViewColumn Column { get; protected set; }
    }

    public class GridViewCell : GridViewCellBase
    {
        public static readonly DependencyProperty ValueProperty = DependencyProperty.Register(nameof(Value), typeof(object), typeof(GridViewCell));

        private FrameworkElement _editor;

        internal GridViewCell(GridViewRow row, GridViewColumn column)
        {
            ParentRow = row;
            Column = column;
            DataContext = row.Item;
            Padding = new Thickness(3, 1, 3, 1);
            BorderBrush = Brushes.Gainsboro;
            BorderThickness = new Thickness(0, 0, 1, 0);
            HorizontalContentAlignment = HorizontalAlignment.Stretch;
            VerticalContentAlignment = VerticalAlignment.Center;
            Focusable = true;
            if (column.CellStyle != null)
                Style = column.CellStyle;
            ShowValue();
            Loaded += (s, e) => row.GridViewDataControl?.OnCellLoaded(new CellEventArgs(this));
        }

        public GridViewRow ParentRow { get; }

        public object Value { get => GetValue(ValueProperty); private set => SetValue(ValueProperty, value); }

        public bool IsInEditMode => _editor != null;

        private GridViewDataControl Grid => ParentRow.GridViewDataControl;

        private void ShowValue()
        {
            _editor = null;
            Value = Column.GetValueForItem(ParentRow.Item);
            if (Column is GridViewComboBoxColumn)
                Value = Column.GetFormattedValue(ParentRow.Item);
            Content = Column.CreateCellElement(this, ParentRow.Item);
        }

        /// <summary>Swaps the display element for the column's editor, unless the cell is read-only or a handler cancels.</summary>
        public bool BeginEdit()
        {
            if (IsInEditMode)
                return true;
            if (Column.IsReadOnly || Grid == null || Grid.IsReadOnly)
                return false;
            var editor = Column.CreateCellEditElement(this, ParentRow.Item);
            if (editor == null)
                return false;
            var preparing = new GridViewPreparingCellForEditEventArgs(this, editor);
            Grid.OnPreparingCellForEdit(preparing);
            if (preparing.Cancel)
                return false;
            _editor = editor;
            Content = editor;
            editor.Loaded += FocusEditor;
            Grid.OnPreparedCellForEdit(new GridViewPreparingCellForEditEventArgs(this, editor));
            return true;
        }

        private void FocusEditor(object sender, RoutedEventArgs e)
        {
            var editor = (FrameworkElement)sender;
            editor.Loaded -= FocusEditor;
            editor.Focus();
            if (editor is TextBox box)
                box.SelectAll();
        }

        /// <summary>Validates the editor's value through the grid's handlers and writes it to the item.</summary>
        public bool CommitEdit()
        {
            if (!IsInEditMode)
                return true;
            var oldValue = Column.GetValueForItem(ParentRow.Item);
            var newValue = Column.GetNewValueFromEditor(_editor);
            var validating = new GridViewCellValidatingEventArgs(this, oldValue, newValue, _editor);
            Grid.OnCellValidating(validating);
            if (!validating.IsValid)
            {
                ToolTip = validating.ErrorMessage;
                return false;
            }
            ToolTip = null;
            if (!IsInEditMode)
                return true;
            Column.UpdateSourceFromEditor(_editor);
            ShowValue();
            Grid.OnCellEditEnded(new GridViewCellEditEndedEventArgs(this, GridViewEditAction.Commit, oldValue, Column.GetValueForItem(ParentRow.Item)));
            return true;
        }

        public void CancelEdit()
        {
            if (!IsInEditMode)
                return;
            var value = Column.GetValueForItem(ParentRow.Item);
            ShowValue();
            Grid.OnCellEditEnded(new GridViewCellEditEndedEventArgs(this, GridViewEditAction.Cancel, value, value));
        }

        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            var grid = Grid;
            var wasCurrent = grid?.CurrentCell == this;
            base.OnMouseLeftButtonDown(e);
            if (grid == null)
                return;
            grid.SetCurrentCell(this);
            if ((Column.EditTriggers.HasFlag(GridViewEditTriggers.CellClick) || wasCurrent && Column.EditTriggers.HasFlag(GridViewEditTriggers.CurrentCellClick)))
                BeginEdit();
        }
    }

    /// <summary>A column header; dragging its right edge changes the column's width.</summary>
    public class GridViewHeaderCell : GridViewCellBase
    {
        internal GridViewHeaderCell(GridViewColumn column)
        {
            Column = column;
            Content = new TextBlock
            {
                Text = Convert.ToString(column.Header),
                TextAlignment = column.HeaderTextAlignment,
                FontWeight = FontWeights.SemiBold,
                TextTrimming = TextTrimming.CharacterEllipsis
            };
            if (column.Header is UIElement element)
                Content = element;
            Padding = new Thickness(3, 2, 6, 2);
            HorizontalContentAlignment = HorizontalAlignment.Stretch;
            SizeChanged += (s, e) => column.ActualWidth = e.NewSize.Width;
        }

        internal Thumb CreateResizeGrip()
        {
            var grip = new Thumb { Width = 5, Cursor = Cursors.SizeWE, HorizontalAlignment = HorizontalAlignment.Right, Opacity = 0 };
            grip.DragDelta += (s, e) => Column.Width = Math.Max(10, ActualWidth + e.HorizontalChange);
            return grip;
        }
    }

    /// <summary>A column footer showing the results of the column's aggregate functions.</summary>
    public class GridViewFooterCell : GridViewCellBase
    {
        internal GridViewFooterCell(GridViewColumn column, string text)
        {
            Column = column;
            Content = new TextBlock { Text = text, TextAlignment = column.FooterTextAlignment, FontWeight = FontWeights.SemiBold };
            Padding = new Thickness(3, 2, 3, 2);
            HorizontalContentAlignment = HorizontalAlignment.Stretch;
        }
    }
}
