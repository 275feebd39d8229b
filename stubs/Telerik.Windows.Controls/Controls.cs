// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.dll, .Input, .Navigation): buttons, tabs, outlook bar,
// numeric up-down, combo box and menu item as the plain WPF controls they extend, written from Pelviria's callers.
using System;
using System.Collections;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Documents;
using System.Windows.Input;

namespace Telerik.Windows.Controls
{
    /// <summary>
    /// This stub adds nothing to Button, unlike Telerik's RadButton, which brings properties of its
    /// own such as CornerRadius.
    /// </summary>
    public class RadButton : Button
    {
    }

    /// <summary>A link-styled button; NavigateUri, when set, opens in the browser on click.</summary>
    public class RadHyperlinkButton : Button
    {
        public static readonly DependencyProperty NavigateUriProperty =
            DependencyProperty.Register(nameof(NavigateUri), typeof(Uri), typeof(RadHyperlinkButton));

        public RadHyperlinkButton()
        {
            Cursor = Cursors.Hand;
        }

        public Uri NavigateUri
        {
            get => (Uri)GetValue(NavigateUriProperty);
            set => SetValue(NavigateUriProperty, value);
        }

        protected override void OnClick()
        {
            base.OnClick();
            if (NavigateUri != null && NavigateUri.IsAbsoluteUri)
                System.Diagnostics.Process.Start(NavigateUri.AbsoluteUri);
        }
    }

    public class RadSelectionChangedEventArgs : SelectionChangedEventArgs
    {
        public RadSelectionChangedEventArgs(RoutedEvent routedEvent, IList removedItems, IList addedItems)
            : base(routedEvent, removedItems, addedItems)
        {
        }
    }

    public delegate void RadSelectionChangedEventHandler(object sender, RadSelectionChangedEventArgs e);

    /// <summary>A tab control whose SelectionChanged hands its handlers a RadSelectionChangedEventArgs.</summary>
    public class RadTabControl : TabControl
    {
        public static readonly RoutedEvent RadSelectionChangedEvent = EventManager.RegisterRoutedEvent(
            "SelectionChanged", RoutingStrategy.Bubble, typeof(RadSelectionChangedEventHandler), typeof(RadTabControl));

        public new event RadSelectionChangedEventHandler SelectionChanged
        {
            add => AddHandler(RadSelectionChangedEvent, value);
            remove => RemoveHandler(RadSelectionChangedEvent, value);
        }

        protected override void OnSelectionChanged(SelectionChangedEventArgs e)
        {
            base.OnSelectionChanged(e);
            if (e.OriginalSource == this)
                RaiseEvent(new RadSelectionChangedEventArgs(RadSelectionChangedEvent, e.RemovedItems, e.AddedItems));
        }

        protected override DependencyObject GetContainerForItemOverride() => new RadTabItem();

        protected override bool IsItemItsOwnContainerOverride(object item) => item is TabItem;
    }

    public class RadTabItem : TabItem
    {
    }

    /// <summary>Outlook-style bar: its items stack as headed panes, only the selected one showing its content.</summary>
    public class RadOutlookBar : TabControl
    {
        public RadOutlookBar()
        {
            TabStripPlacement = Dock.Bottom;
        }

        protected override DependencyObject GetContainerForItemOverride() => new RadOutlookBarItem();

        protected override bool IsItemItsOwnContainerOverride(object item) => item is TabItem;
    }

    public class RadOutlookBarItem : TabItem
    {
    }

    public class RadComboBox : ComboBox
    {
        public static readonly DependencyProperty OpenDropDownOnFocusProperty =
            DependencyProperty.Register(nameof(OpenDropDownOnFocus), typeof(bool), typeof(RadComboBox));

        /// <summary>When set, the drop-down opens as soon as the box takes keyboard focus.</summary>
        public bool OpenDropDownOnFocus
        {
            get => (bool)GetValue(OpenDropDownOnFocusProperty);
            set => SetValue(OpenDropDownOnFocusProperty, value);
        }

        protected override void OnGotKeyboardFocus(KeyboardFocusChangedEventArgs e)
        {
            base.OnGotKeyboardFocus(e);
            if (OpenDropDownOnFocus)
                IsDropDownOpen = true;
        }
    }

    public class RadMenuItem : MenuItem
    {
    }

    /// <summary>
    /// A text box for a number between Minimum and Maximum with up/down buttons; typing is kept in the inner text
    /// box until it parses, then Value follows it (clamped).
    /// </summary>
    [TemplatePart(Name = "PART_TextBox", Type = typeof(TextBox))]
    public class RadNumericUpDown : Control
    {
        public static readonly DependencyProperty ValueProperty = DependencyProperty.Register(nameof(Value),
            typeof(double?), typeof(RadNumericUpDown),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                (d, e) => ((RadNumericUpDown)d).ValueChanged?.Invoke(d, new RoutedPropertyChangedEventArgs<double?>((double?)e.OldValue, (double?)e.NewValue)), CoerceValue));

        public static readonly DependencyProperty MinimumProperty = DependencyProperty.Register(nameof(Minimum),
            typeof(double), typeof(RadNumericUpDown), new PropertyMetadata(double.MinValue));

        public static readonly DependencyProperty MaximumProperty = DependencyProperty.Register(nameof(Maximum),
            typeof(double), typeof(RadNumericUpDown), new PropertyMetadata(double.MaxValue));

        public static readonly DependencyProperty SmallChangeProperty = DependencyProperty.Register(nameof(SmallChange),
            typeof(double), typeof(RadNumericUpDown), new PropertyMetadata(1d));

        /// <summary>
        /// The stub stores NumberDecimalDigits but never applies it to the text shown in
        /// PART_TextBox. Telerik's RadNumericUpDown, by contrast, formats the value with that many
        /// decimal digits.
        /// </summary>
        public static readonly DependencyProperty NumberDecimalDigitsProperty = DependencyProperty.Register(
            nameof(NumberDecimalDigits), typeof(int), typeof(RadNumericUpDown), new PropertyMetadata(-1));

        private TextBox _textBox;

        static RadNumericUpDown()
        {
            var grid = new FrameworkElementFactory(typeof(DockPanel));
            foreach (var (name, sign) in new[] { ("PART_Up", "+"), ("PART_Down", "-") })
            {
                var button = new FrameworkElementFactory(typeof(RepeatButton), name);
                button.SetValue(DockPanel.DockProperty, Dock.Right);
                button.SetValue(ContentControl.ContentProperty, sign);
                button.SetValue(WidthProperty, 18d);
                grid.AppendChild(button);
            }
            grid.AppendChild(new FrameworkElementFactory(typeof(TextBox), "PART_TextBox"));
            TemplateProperty.OverrideMetadata(typeof(RadNumericUpDown),
                new FrameworkPropertyMetadata(new ControlTemplate(typeof(RadNumericUpDown)) { VisualTree = grid }));
        }

        public event RoutedPropertyChangedEventHandler<double?> ValueChanged;

        public double? Value
        {
            get => (double?)GetValue(ValueProperty);
            set => SetValue(ValueProperty, value);
        }

        public double Minimum
        {
            get => (double)GetValue(MinimumProperty);
            set => SetValue(MinimumProperty, value);
        }

        public double Maximum
        {
            get => (double)GetValue(MaximumProperty);
            set => SetValue(MaximumProperty, value);
        }

        public double SmallChange
        {
            get => (double)GetValue(SmallChangeProperty);
            set => SetValue(SmallChangeProperty, value);
        }

        public int NumberDecimalDigits
        {
            get => (int)GetValue(NumberDecimalDigitsProperty);
            set => SetValue(NumberDecimalDigitsProperty, value);
        }

        private static object CoerceValue(DependencyObject d, object value)
        {
            var control = (RadNumericUpDown)d;
            if (value is double number)
                return Math.Max(control.Minimum, Math.Min(control.Maximum, number));
            return value;
        }

        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();
            _textBox = (TextBox)GetTemplateChild("PART_TextBox");
            _textBox.SetBinding(TextBox.TextProperty, new Binding(nameof(Value))
            {
                Source = this,
                Mode = BindingMode.TwoWay,
                UpdateSourceTrigger = UpdateSourceTrigger.LostFocus,
                TargetNullValue = string.Empty
            });
            ((RepeatButton)GetTemplateChild("PART_Up")).Click += (s, e) => Value = (Value ?? 0) + SmallChange;
            ((RepeatButton)GetTemplateChild("PART_Down")).Click += (s, e) => Value = (Value ?? 0) - SmallChange;
        }

        protected override void OnGotKeyboardFocus(KeyboardFocusChangedEventArgs e)
        {
            base.OnGotKeyboardFocus(e);
            if (e.NewFocus == this && _textBox != null)
                _textBox.Focus();
        }
    }
}
