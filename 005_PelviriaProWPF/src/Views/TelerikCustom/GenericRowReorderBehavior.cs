/*
 * An attached property for a RadGridView. Turning it on hooks the grid's mouse-move and drop
 * events and allows drops. A drag starts only from the selected row and carries that item under a
 * private data format. On drop, the dragged item moves to the index of the item under the pointer
 * and becomes selected. The event is static, so one handler hears moves from every grid.
 */
using System;
using System.Collections;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Telerik.Windows.Controls;
using DragDrop = System.Windows.DragDrop;

namespace Pelviria.Pro.WPF.Views.TelerikCustom
{
    /// <summary>
    /// Lets the user drag a grid row to a new place in the grid's item list. AfterRowMoved is raised
    /// after each move, for whichever grid it happened in.
    /// </summary>
    public static class GenericRowReorderBehavior
    {
        private const string DataFormat = "GenericRowReorderBehavior.Row";

        public static readonly DependencyProperty IsEnabledProperty =
            DependencyProperty.RegisterAttached("IsEnabled", typeof(bool), typeof(GenericRowReorderBehavior), new PropertyMetadata(false, OnIsEnabledChanged));

        public static event EventHandler AfterRowMoved;

        public static bool GetIsEnabled(DependencyObject obj) => (bool)obj.GetValue(IsEnabledProperty);

        public static void SetIsEnabled(DependencyObject obj, bool value) => obj.SetValue(IsEnabledProperty, value);

        private static void OnIsEnabledChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            // Set on anything but a RadGridView, the property does nothing.
            if (!(d is RadGridView grid)) return;

            // Handlers are removed before any are added, so setting true twice does not subscribe
            // twice.
            grid.PreviewMouseMove -= GridOnPreviewMouseMove;
            grid.Drop -= GridOnDrop;
            grid.AllowDrop = (bool)e.NewValue;
            if (!(bool)e.NewValue) return;

            grid.PreviewMouseMove += GridOnPreviewMouseMove;
            grid.Drop += GridOnDrop;
        }

        private static void GridOnPreviewMouseMove(object sender, MouseEventArgs e)
        {
            var grid = (RadGridView)sender;
            var row = ItemUnder(grid, e.OriginalSource);
            if (e.LeftButton != MouseButtonState.Pressed || row == null || row != grid.SelectedItem) return;

            DragDrop.DoDragDrop(grid, new DataObject(DataFormat, row), DragDropEffects.Move);
        }

        private static void GridOnDrop(object sender, System.Windows.DragEventArgs e)
        {
            var grid = (RadGridView)sender;
            var moved = e.Data.GetData(DataFormat);
            var target = ItemUnder(grid, e.OriginalSource);
            // Nothing moves for a drop on the dragged item itself, a drop off any row, or a grid
            // whose ItemsSource is not an IList.
            if (moved == null || target == null || moved == target || !(grid.ItemsSource is IList items)) return;

            var from = items.IndexOf(moved);
            var to = items.IndexOf(target);
            if (from < 0 || to < 0) return;

            // The item is removed first, so moving down from 2 to 5 shifts the target to index 4
            // and puts the item after it. Moving up from 5 to 2 puts it before the target.
            items.RemoveAt(from);
            items.Insert(to, moved);
            grid.SelectedItem = moved;
            e.Handled = true;

            AfterRowMoved?.Invoke(grid, EventArgs.Empty);
        }

        /// <summary>The grid item whose row holds the element the mouse is over, or null.</summary>
        private static object ItemUnder(ItemsControl grid, object originalSource)
        {
            var item = (originalSource as FrameworkElement)?.DataContext;
            // Yields null when the element's DataContext is not one of the grid's items.
            return item != null && grid.Items.Contains(item) ? item : null;
        }
    }
}
