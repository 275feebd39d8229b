// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.GridView.dll): the grid's event arguments and enums,
// written from Pelviria's handlers.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;
using Telerik.Windows.Controls.GridView;

namespace Telerik.Windows.Controls
{
    public enum GridViewEditOperationType { None, Insert, Edit }

    public enum GridViewEditAction { Commit, Cancel }

    public enum ExportFormat { Csv, Html, Text, ExcelML }

    public class ColumnWidthChangedEventArgs : EventArgs
    {
        public ColumnWidthChangedEventArgs(GridViewColumn column, GridViewLength originalWidth, GridViewLength newWidth)
        {
            Column = column;
            OriginalWidth = originalWidth;
            NewWidth = newWidth;
        }

        public GridViewColumn Column { get; }
        public GridViewLength OriginalWidth { get; }
        public GridViewLength NewWidth { get; }
    }

    public class GridViewColumnEventArgs : EventArgs
    {
        public GridViewColumnEventArgs(GridViewColumn column) => Column = column;
        public GridViewColumn Column { get; }
    }

    public class GridViewPreparingCellForEditEventArgs : CancelEventArgs
    {
        public GridViewPreparingCellForEditEventArgs(GridViewCell cell, FrameworkElement editingElement)
        {
            Cell = cell;
            EditingElement = editingElement;
        }

        public GridViewCell Cell { get; }
        public GridViewColumn Column => Cell.Column;
        public GridViewRow Row => Cell.ParentRow;
        public FrameworkElement EditingElement { get; }
    }

    public class GridViewCellValidatingEventArgs : EventArgs
    {
        public GridViewCellValidatingEventArgs(GridViewCell cell, object oldValue, object newValue, FrameworkElement editingElement)
        {
            Cell = cell;
            OldValue = oldValue;
            NewValue = newValue;
            EditingElement = editingElement;
        }

        public GridViewCell Cell { get; }
        public GridViewRow Row => Cell.ParentRow;
        public FrameworkElement EditingElement { get; }
        public object OldValue { get; }
        public object NewValue { get; set; }
        public bool IsValid { get; set; } = true;
        public string ErrorMessage { get; set; }
    }

    public class GridViewCellEditEndedEventArgs : EventArgs
    {
        public GridViewCellEditEndedEventArgs(GridViewCell cell, GridViewEditAction editAction, object oldData, object newData)
        {
            Cell = cell;
            EditAction = editAction;
            OldData = oldData;
            NewData = newData;
        }

        public GridViewCell Cell { get; }
        public GridViewEditAction EditAction { get; }
        public object OldData { get; }
        public object NewData { get; }
    }

    public class GridViewCellValidationResult
    {
        public string PropertyName { get; set; }
        public string ErrorMessage { get; set; }
    }

    public class GridViewRowValidatingEventArgs : EventArgs
    {
        public GridViewRowValidatingEventArgs(GridViewRow row, GridViewEditOperationType editOperationType)
        {
            Row = row;
            EditOperationType = editOperationType;
        }

        public GridViewRow Row { get; }
        public GridViewEditOperationType EditOperationType { get; }
        public IList<GridViewCellValidationResult> ValidationResults { get; } = new List<GridViewCellValidationResult>();
        public bool IsValid { get; set; } = true;
    }

    public class GridViewRowEditEndedEventArgs : EventArgs
    {
        public GridViewRowEditEndedEventArgs(GridViewRow row, GridViewEditAction editAction, GridViewEditOperationType editOperationType)
        {
            Row = row;
            EditAction = editAction;
            EditOperationType = editOperationType;
        }

        public GridViewRow Row { get; }
        public object NewData => Row?.Item;
        public GridViewEditAction EditAction { get; }
        public GridViewEditOperationType EditOperationType { get; }
        public ObservableCollection<object> UserDefinedErrors { get; } = new ObservableCollection<object>();
    }

    public class GridViewDeletingEventArgs : CancelEventArgs
    {
        public GridViewDeletingEventArgs(IEnumerable<object> items) => Items = items;
        public IEnumerable<object> Items { get; }
    }

    public class GridViewDeletedEventArgs : EventArgs
    {
        public GridViewDeletedEventArgs(IEnumerable<object> items) => Items = items;
        public IEnumerable<object> Items { get; }
    }

    public class GridViewAddingNewEventArgs : CancelEventArgs
    {
        public object NewObject { get; set; }
    }

    public class GridViewDataLoadingEventArgs : EventArgs
    {
        public GridViewDataLoadingEventArgs(IEnumerable itemsSource) => ItemsSource = itemsSource;
        public IEnumerable ItemsSource { get; }
    }

    public class SelectionChangingEventArgs : CancelEventArgs
    {
        public SelectionChangingEventArgs(IList<object> addedItems, IList<object> removedItems)
        {
            AddedItems = addedItems;
            RemovedItems = removedItems;
        }

        public IList<object> AddedItems { get; }
        public IList<object> RemovedItems { get; }
    }

    /// <summary>A cell named by its item and column, whether or not a cell element shows it.</summary>
    public class GridViewCellInfo
    {
        public GridViewCellInfo(object item, GridViewColumn column)
        {
            Item = item;
            Column = column;
        }

        public object Item { get; }
        public GridViewColumn Column { get; }
    }

    public class GridViewExportOptions
    {
        public ExportFormat Format { get; set; } = ExportFormat.Csv;
        public bool ShowColumnHeaders { get; set; } = true;
        public bool ShowColumnFooters { get; set; }
        public bool ShowGroupFooters { get; set; }
        public System.Text.Encoding Encoding { get; set; } = System.Text.Encoding.UTF8;
    }

    public class GridViewDocumentExportOptions
    {
        public bool ShowColumnHeaders { get; set; } = true;
        public bool ShowColumnFooters { get; set; }
        public bool ShowGroupFooters { get; set; }
        public bool ExportDefaultStyles { get; set; }
        public bool AutoFitColumnsWidth { get; set; } = true;
    }

    public class GridViewPdfExportOptions : GridViewDocumentExportOptions
    {
        public Telerik.Windows.Documents.Model.PageOrientation PageOrientation { get; set; }
    }
}

namespace Telerik.Windows.Controls.GridView
{
    public class RowEventArgs : EventArgs
    {
        public RowEventArgs(RadRowItem row) => Row = row;
        public RadRowItem Row { get; }
    }

    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(GridViewCellBase cell) => Cell = cell;
        public GridViewCellBase Cell { get; }
    }
}
