// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.GridView.dll): grid columns. Each column makes the
// display and editing element of its cells and reads an item's value for footers and exports.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using Telerik.Windows.Controls.GridView;
using Telerik.Windows.Data;

namespace Telerik.Windows.Controls
{
    public enum GridViewLengthUnitType { Auto, Pixel, SizeToCells, SizeToHeader, Star }

    /// <summary>A column width: pixels, a star share or auto; DisplayValue is the width the column has on screen.</summary>
    [System.ComponentModel.TypeConverter(typeof(GridViewLengthConverter))]
    public struct GridViewLength
    {
        public GridViewLength(double value) : this(value, GridViewLengthUnitType.Pixel)
        {
        }

        public GridViewLength(double value, GridViewLengthUnitType type) : this(value, type, type == GridViewLengthUnitType.Pixel ? value : 0)
        {
        }

        internal GridViewLength(double value, GridViewLengthUnitType type, double displayValue)
        {
            Value = value;
            UnitType = type;
            DisplayValue = displayValue;
        }

        public double Value { get; }
        public GridViewLengthUnitType UnitType { get; }
        public double DisplayValue { get; }
        public bool IsStar => UnitType == GridViewLengthUnitType.Star;
        public bool IsAbsolute => UnitType == GridViewLengthUnitType.Pixel;

        public static implicit operator GridViewLength(double value) => new GridViewLength(value);

        internal GridLength ToGridLength() =>
            UnitType == GridViewLengthUnitType.Pixel ? new GridLength(Value)
            : UnitType == GridViewLengthUnitType.Star ? new GridLength(Value, GridUnitType.Star)
            : GridLength.Auto;
    }

    /// <summary>Reads widths as XAML writes them: "Auto", "*", "2*" or a number of pixels.</summary>
    public class GridViewLengthConverter : System.ComponentModel.TypeConverter
    {
        public override bool CanConvertFrom(System.ComponentModel.ITypeDescriptorContext context, Type sourceType) =>
            sourceType == typeof(string) || sourceType == typeof(double) || sourceType == typeof(int) || base.CanConvertFrom(context, sourceType);

        public override object ConvertFrom(System.ComponentModel.ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            switch (value)
            {
                case double number: return new GridViewLength(number);
                case int whole: return new GridViewLength(whole);
                case string text:
                    text = text.Trim();
                    if (string.Equals(text, "Auto", StringComparison.OrdinalIgnoreCase))
                        return new GridViewLength(1, GridViewLengthUnitType.Auto);
                    if (text.EndsWith("*"))
                        return new GridViewLength(text.Length == 1 ? 1 : double.Parse(text.TrimEnd('*'), CultureInfo.InvariantCulture), GridViewLengthUnitType.Star);
                    return new GridViewLength(double.Parse(text, CultureInfo.InvariantCulture));
                default: return base.ConvertFrom(context, culture, value);
            }
        }
    }

    [Flags]
    public enum GridViewEditTriggers { None = 0, CellClick = 1, CurrentCellClick = 2, F2 = 4, TextInput = 8, Default = CurrentCellClick | F2 | TextInput }

    public class AggregateFunctionCollection : ObservableCollection<AggregateFunction>
    {
    }

    public class GridViewColumnCollection : ObservableCollection<GridViewColumn>
    {
    }

    public abstract class GridViewColumn : FrameworkContentElement
    {
        public static readonly DependencyProperty HeaderProperty = Register(nameof(Header), (object)null);
        public static readonly DependencyProperty WidthProperty = DependencyProperty.Register(nameof(Width), typeof(GridViewLength),
            typeof(GridViewColumn), new PropertyMetadata(new GridViewLength(1, GridViewLengthUnitType.Auto), OnWidthChanged));
        public static readonly DependencyProperty DisplayIndexProperty = DependencyProperty.Register(nameof(DisplayIndex), typeof(int),
            typeof(GridViewColumn), new PropertyMetadata(-1, OnDisplayIndexChanged));
        public static readonly DependencyProperty IsVisibleProperty = Register(nameof(IsVisible), true);
        public static readonly DependencyProperty IsReadOnlyProperty = Register(nameof(IsReadOnly), false);
        public static readonly DependencyProperty UniqueNameProperty = Register(nameof(UniqueName), (string)null);
        public static readonly DependencyProperty CellStyleProperty = Register(nameof(CellStyle), (Style)null);
        public static readonly DependencyProperty TextAlignmentProperty = Register(nameof(TextAlignment), TextAlignment.Left);
        public static readonly DependencyProperty HeaderTextAlignmentProperty = Register(nameof(HeaderTextAlignment), TextAlignment.Left);
        public static readonly DependencyProperty FooterTextAlignmentProperty = Register(nameof(FooterTextAlignment), TextAlignment.Left);
        public static readonly DependencyProperty ShowColumnWhenGroupedProperty = Register(nameof(ShowColumnWhenGrouped), true);
        public static readonly DependencyProperty EditTriggersProperty = Register(nameof(EditTriggers), GridViewEditTriggers.Default);

        protected static DependencyProperty Register<T>(string name, T defaultValue, Type owner = null) =>
            DependencyProperty.Register(name, typeof(T), owner ?? typeof(GridViewColumn),
                new PropertyMetadata(defaultValue, (d, e) => ((GridViewColumn)d).DataControl?.RefreshLayout()));

        public object Header { get => GetValue(HeaderProperty); set => SetValue(HeaderProperty, value); }
        public int DisplayIndex { get => (int)GetValue(DisplayIndexProperty); set => SetValue(DisplayIndexProperty, value); }
        public bool IsVisible { get => (bool)GetValue(IsVisibleProperty); set => SetValue(IsVisibleProperty, value); }
        public bool IsReadOnly { get => (bool)GetValue(IsReadOnlyProperty); set => SetValue(IsReadOnlyProperty, value); }
        public Style CellStyle { get => (Style)GetValue(CellStyleProperty); set => SetValue(CellStyleProperty, value); }
        public TextAlignment TextAlignment { get => (TextAlignment)GetValue(TextAlignmentProperty); set => SetValue(TextAlignmentProperty, value); }
        public TextAlignment HeaderTextAlignment { get => (TextAlignment)GetValue(HeaderTextAlignmentProperty); set => SetValue(HeaderTextAlignmentProperty, value); }
        public TextAlignment FooterTextAlignment { get => (TextAlignment)GetValue(FooterTextAlignmentProperty); set => SetValue(FooterTextAlignmentProperty, value); }
        public bool ShowColumnWhenGrouped { get => (bool)GetValue(ShowColumnWhenGroupedProperty); set => SetValue(ShowColumnWhenGroupedProperty, value); }
        public GridViewEditTriggers EditTriggers { get => (GridViewEditTriggers)GetValue(EditTriggersProperty); set => SetValue(EditTriggersProperty, value); }

        /// <summary>The name cells and validation know the column by; defaults to the bound property's path.</summary>
        public string UniqueName
        {
            get => (string)GetValue(UniqueNameProperty) ?? DefaultUniqueName;
            set => SetValue(UniqueNameProperty, value);
        }

        protected virtual string DefaultUniqueName => Name;

        /// <summary>DisplayValue is the width on screen once the column has been laid out.</summary>
        public GridViewLength Width
        {
            get
            {
                var width = (GridViewLength)GetValue(WidthProperty);
                return new GridViewLength(width.Value, width.UnitType, ActualWidth > 0 ? ActualWidth : width.DisplayValue);
            }
            set => SetValue(WidthProperty, value);
        }

        public double ActualWidth { get; internal set; }

        public AggregateFunctionCollection AggregateFunctions { get; } = new AggregateFunctionCollection();

        public GridViewDataControl DataControl { get; internal set; }

        /// <summary>The element a cell shows when not editing.</summary>
        public abstract FrameworkElement CreateCellElement(GridViewCell cell, object dataItem);

        /// <summary>The element a cell edits with; null when the column can't be edited.</summary>
        public virtual FrameworkElement CreateCellEditElement(GridViewCell cell, object dataItem) => null;

        /// <summary>The value typed or picked in an editor made by CreateCellEditElement.</summary>
        public virtual object GetNewValueFromEditor(FrameworkElement editor) => null;

        /// <summary>Writes an editor's value back to the item.</summary>
        public virtual void UpdateSourceFromEditor(FrameworkElement editor)
        {
        }

        /// <summary>The item's value for this column (null for unbound columns).</summary>
        public virtual object GetValueForItem(object item) => null;

        /// <summary>The item's value as the column shows it.</summary>
        public virtual string GetFormattedValue(object item) => Convert.ToString(GetValueForItem(item), CultureInfo.CurrentCulture);

        private static void OnWidthChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var column = (GridViewColumn)d;
            column.DataControl?.RefreshLayout();
            column.DataControl?.OnColumnWidthChanged(new ColumnWidthChangedEventArgs(column, (GridViewLength)e.OldValue, (GridViewLength)e.NewValue));
        }

        private static void OnDisplayIndexChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var column = (GridViewColumn)d;
            if ((int)e.OldValue < 0 || column.DataControl == null)
                return;
            column.DataControl.RefreshLayout();
            column.DataControl.OnColumnReordered(new GridViewColumnEventArgs(column));
        }
    }

    /// <summary>A column bound to one property of the items through DataMemberBinding.</summary>
    public abstract class GridViewBoundColumnBase : GridViewColumn
    {
        public static readonly DependencyProperty DataFormatStringProperty = Register(nameof(DataFormatString), (string)null, typeof(GridViewBoundColumnBase));
        public static readonly DependencyProperty EditorStyleProperty = Register(nameof(EditorStyle), (Style)null, typeof(GridViewBoundColumnBase));

        private Binding _dataMemberBinding;

        public Binding DataMemberBinding
        {
            get => _dataMemberBinding;
            set
            {
                _dataMemberBinding = value;
                DataControl?.RefreshLayout();
            }
        }

        public string DataFormatString { get => (string)GetValue(DataFormatStringProperty); set => SetValue(DataFormatStringProperty, value); }
        public Style EditorStyle { get => (Style)GetValue(EditorStyleProperty); set => SetValue(EditorStyleProperty, value); }
        public Type DataType { get; set; }

        protected override string DefaultUniqueName => base.DefaultUniqueName is string name && name.Length > 0 ? name : DataMemberBinding?.Path?.Path;

        /// <summary>A fresh copy of DataMemberBinding (a binding can serve only one target), on the given path.</summary>
        protected Binding CopyBinding(string path = null, BindingMode mode = BindingMode.OneWay)
        {
            var source = DataMemberBinding;
            return new Binding(path ?? source?.Path?.Path ?? string.Empty)
            {
                Mode = mode,
                Converter = source?.Converter,
                ConverterParameter = source?.ConverterParameter,
                ConverterCulture = source?.ConverterCulture,
                UpdateSourceTrigger = mode == BindingMode.TwoWay ? UpdateSourceTrigger.Explicit : UpdateSourceTrigger.Default
            };
        }

        public override object GetValueForItem(object item) => DataMemberBinding == null ? null : BindingEvaluator.Evaluate(item, CopyBinding());

        public override string GetFormattedValue(object item) => Format(GetValueForItem(item));

        protected string Format(object value)
        {
            if (value == null)
                return string.Empty;
            var format = DataFormatString;
            if (string.IsNullOrEmpty(format))
                return Convert.ToString(value, CultureInfo.CurrentCulture);
            return string.Format(CultureInfo.CurrentCulture, format.Contains("{") ? format : "{0:" + format + "}", value);
        }
    }

    public class GridViewDataColumn : GridViewBoundColumnBase
    {
        public override FrameworkElement CreateCellElement(GridViewCell cell, object dataItem)
        {
            var text = new TextBlock { TextAlignment = TextAlignment, VerticalAlignment = VerticalAlignment.Center, TextTrimming = TextTrimming.CharacterEllipsis };
            if (DataMemberBinding != null)
            {
                var binding = CopyBinding();
                if (!string.IsNullOrEmpty(DataFormatString))
                    binding.StringFormat = DataFormatString.Contains("{") ? DataFormatString : "{0:" + DataFormatString + "}";
                text.SetBinding(TextBlock.TextProperty, binding);
            }
            return text;
        }

        public override FrameworkElement CreateCellEditElement(GridViewCell cell, object dataItem)
        {
            if (DataMemberBinding == null)
                return null;
            if ((DataType ?? BindingEvaluator.Evaluate(dataItem, CopyBinding())?.GetType()) == typeof(bool))
            {
                var check = new CheckBox { Style = EditorStyle, HorizontalAlignment = HorizontalAlignment.Center };
                check.SetBinding(System.Windows.Controls.Primitives.ToggleButton.IsCheckedProperty, CopyBinding(mode: BindingMode.TwoWay));
                return check;
            }
            var box = new TextBox { Style = EditorStyle, TextAlignment = TextAlignment };
            box.SetBinding(TextBox.TextProperty, CopyBinding(mode: BindingMode.TwoWay));
            return box;
        }

        public override object GetNewValueFromEditor(FrameworkElement editor) =>
            editor is TextBox box ? box.Text : ((CheckBox)editor).IsChecked;

        public override void UpdateSourceFromEditor(FrameworkElement editor) =>
            (editor is TextBox ? editor.GetBindingExpression(TextBox.TextProperty)
                : editor.GetBindingExpression(System.Windows.Controls.Primitives.ToggleButton.IsCheckedProperty))?.UpdateSource();
    }

    /// <summary>Shows the bound value (an image source or a path to one) as a picture.</summary>
    public class GridViewImageColumn : GridViewBoundColumnBase
    {
        public override FrameworkElement CreateCellElement(GridViewCell cell, object dataItem)
        {
            var image = new Image { Stretch = System.Windows.Media.Stretch.Uniform, MaxHeight = 20 };
            if (DataMemberBinding != null)
                image.SetBinding(Image.SourceProperty, CopyBinding());
            return image;
        }
    }

    /// <summary>
    /// The bound value is one of the items ItemsSourceBinding (on the row's item) gives; the cell shows its
    /// DisplayMemberPath and edits with a RadComboBox. An empty SelectedValueMemberPath binds the picked item itself.
    /// </summary>
    public class GridViewComboBoxColumn : GridViewBoundColumnBase
    {
        public Binding ItemsSourceBinding { get; set; }
        public IEnumerable ItemsSource { get; set; }
        public string DisplayMemberPath { get; set; }
        public string SelectedValueMemberPath { get; set; }

        private bool BindsItem => string.IsNullOrEmpty(SelectedValueMemberPath);

        public override FrameworkElement CreateCellElement(GridViewCell cell, object dataItem)
        {
            var text = new TextBlock { TextAlignment = TextAlignment, VerticalAlignment = VerticalAlignment.Center };
            if (DataMemberBinding != null)
                text.SetBinding(TextBlock.TextProperty, new Binding { Source = cell, Path = new PropertyPath(nameof(GridViewCell.Value)) });
            return text;
        }

        public override object GetValueForItem(object item)
        {
            var value = base.GetValueForItem(item);
            if (value == null)
                return null;
            if (!BindsItem)
                value = FindItem(item, value) ?? value;
            return string.IsNullOrEmpty(DisplayMemberPath) ? value : BindingEvaluator.Evaluate(value, new Binding(DisplayMemberPath));
        }

        private object FindItem(object dataItem, object selectedValue)
        {
            foreach (var candidate in GetItems(dataItem) ?? new object[0])
                if (Equals(BindingEvaluator.Evaluate(candidate, new Binding(SelectedValueMemberPath)), selectedValue))
                    return candidate;
            return null;
        }

        private IEnumerable GetItems(object dataItem) =>
            ItemsSourceBinding != null ? BindingEvaluator.Evaluate(dataItem, new Binding(ItemsSourceBinding.Path.Path)) as IEnumerable : ItemsSource;

        public override FrameworkElement CreateCellEditElement(GridViewCell cell, object dataItem)
        {
            if (DataMemberBinding == null)
                return null;
            var combo = new RadComboBox { Style = EditorStyle, DisplayMemberPath = DisplayMemberPath };
            if (ItemsSourceBinding != null)
                combo.SetBinding(ItemsControl.ItemsSourceProperty, new Binding(ItemsSourceBinding.Path.Path));
            else
                combo.ItemsSource = ItemsSource;
            if (BindsItem)
                combo.SetBinding(System.Windows.Controls.Primitives.Selector.SelectedItemProperty, CopyBinding(mode: BindingMode.TwoWay));
            else
            {
                combo.SelectedValuePath = SelectedValueMemberPath;
                combo.SetBinding(System.Windows.Controls.Primitives.Selector.SelectedValueProperty, CopyBinding(mode: BindingMode.TwoWay));
            }
            return combo;
        }

        public override object GetNewValueFromEditor(FrameworkElement editor) =>
            BindsItem ? ((ComboBox)editor).SelectedItem : ((ComboBox)editor).SelectedValue;

        public override void UpdateSourceFromEditor(FrameworkElement editor) =>
            editor.GetBindingExpression(BindsItem ? System.Windows.Controls.Primitives.Selector.SelectedItemProperty
                : System.Windows.Controls.Primitives.Selector.SelectedValueProperty)?.UpdateSource();
    }

    /// <summary>Reads a binding's value for one source object.</summary>
    internal class BindingEvaluator : DependencyObject
    {
        private static readonly DependencyProperty ValueProperty =
            DependencyProperty.Register("Value", typeof(object), typeof(BindingEvaluator));

        public static object Evaluate(object source, Binding binding)
        {
            if (source == null)
                return null;
            binding.Source = source;
            var evaluator = new BindingEvaluator();
            BindingOperations.SetBinding(evaluator, ValueProperty, binding);
            var value = evaluator.GetValue(ValueProperty);
            BindingOperations.ClearBinding(evaluator, ValueProperty);
            return value == DependencyProperty.UnsetValue ? null : value;
        }
    }
}
