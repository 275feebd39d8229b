/*
 * Arrow-shaped click target that reports which way, and whether only partly, to move an order
 * quantity. While the pointer moves over it, the left half paints its shapes red and draws the
 * arrow reversed, and the right half paints them green and draws it default. Leaving restores the
 * resting fill and the default drawing. Drawing is delegated to one of three nested IArrow
 * strategies chosen by ArrowMode, each toggling named shapes and recording IsReversed. A mouse
 * press sends MouseClickCommand a tuple of Ctrl-held and that IsReversed flag.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;
using Telerik.Windows.Controls;

namespace Pelviria.Pro.WPF.UserControls.Orders;

public partial class OrderDetailsStatusArrow : UserControl
{
  public static readonly DependencyProperty RelatedControlProperty =
      DependencyProperty.Register("RelatedControl", typeof(OrderDetailsStatusArrow), typeof(OrderDetailsStatusArrow));

  public OrderDetailsStatusArrow RelatedControl
  {
    get { return GetValue(RelatedControlProperty) as OrderDetailsStatusArrow; }
    set { SetValue(RelatedControlProperty, value); }
  }

  /// <summary>
  /// Defaults to LeftToRight, the first member, which matches the PlainArrow the constructor
  /// installs.
  /// </summary>
  ArrowModes _arrowMode;

  public enum ArrowModes
  {
    LeftToRight,
    DownToRight,
    UpAndRight
  }

  public ArrowModes ArrowMode
  {
    get
    {
      return _arrowMode;
    }
    set
    {
      _arrowMode = value;
      // Each assignment, even of the same mode, builds a fresh strategy and redraws at once.
      switch (value)
      {
        case ArrowModes.LeftToRight:
          CurrentArrowMode = new PlainArrow(this);
          break;
        case ArrowModes.DownToRight:
          CurrentArrowMode = new DownRightArrow(this);
          break;
        case ArrowModes.UpAndRight:
          CurrentArrowMode = new UpAndRightArrow(this);
          break;
      }
      // A value outside the enum leaves the previous strategy.
      CurrentArrowMode.DrawDefault();
    }
  }

  /// <summary>
  /// Starts as the strategy for the default mode; setting ArrowMode replaces it. The mouse
  /// handlers below use it without a check.
  /// </summary>
  private IArrow CurrentArrowMode { get; set; }

  public OrderDetailsStatusArrow()
  {
    InitializeComponent();
    // Set directly rather than through ArrowMode, so nothing is redrawn at construction and the
    // XAML's initial visibilities stand.
    CurrentArrowMode = new PlainArrow(this);
  }

  private void UserControl_Loaded(object sender, RoutedEventArgs e)
  {
    this.ToolTip = $"Click to move quantity...{System.Environment.NewLine}{System.Environment.NewLine}Ctrl + Click to move partial quantity.";
  }

  private void UserControl_Unloaded(object sender, RoutedEventArgs e)
  {
  }

  /// <summary>
  /// Depth-first and lazy: each match is yielded before its own descendants are searched, and a
  /// null root yields nothing.
  /// </summary>
  public static IEnumerable<T> FindVisualChildren<T>(DependencyObject depObj) where T : DependencyObject
  {
    if (depObj == null)
      yield break;

    for (int i = 0; i < VisualTreeHelper.GetChildrenCount(depObj); i++)
    {
      DependencyObject ithChild = VisualTreeHelper.GetChild(depObj, i);
      if (ithChild == null) continue;
      if (ithChild is T t) { yield return t; }
      foreach (T childOfChild in FindVisualChildren<T>(ithChild)) yield return childOfChild;
    }
  }

  private void UserControl_MouseEnter(object sender, MouseEventArgs e)
  {
    this.Cursor = Cursors.Hand;
  }

  private void UserControl_MouseLeave(object sender, MouseEventArgs e)
  {
    // The resting fill is parsed from its ARGB string on every leave.
    ChangeRectangleFill((Brush) new BrushConverter().ConvertFromString("#FF3FB2F7"));

    this.Cursor = Cursors.Arrow;
    CurrentArrowMode.DrawDefault();
  }

  private void ChangeRectangleFill(Brush newFill)
  {
    // Only direct children of MainGrid that are Shapes are recoloured; shapes nested deeper keep
    // their fill.
    foreach (var r in MainGrid.Children)
      if (r is Shape shape) shape.Fill = newFill;
  }

  private void UserControl_MouseMove(object sender, MouseEventArgs e)
  {
    // Example: with ActualWidth 200, X = 80 is below 100 and selects the reversed red side, while
    // X = 150 selects the default green side. The strategy's IsReversed keeps this choice for the
    // next press.
    if (e.GetPosition(this).X < ActualWidth / 2)
    {
      ChangeRectangleFill(Brushes.DarkRed);
      CurrentArrowMode.DrawReversed();
    }
    else
    {
      ChangeRectangleFill(Brushes.ForestGreen);
      CurrentArrowMode.DrawDefault();
    }
  }

  private void OrderDetailsStatusArrow_OnPreviewMouseDown(object sender, MouseButtonEventArgs e)
  {
    // Either Ctrl key makes the move partial.
    var isCtrlDown = Keyboard.IsKeyDown(Key.LeftCtrl) || Keyboard.IsKeyDown(Key.RightCtrl);
    (bool isPartial, bool isReversed) isPartialReversed = (isCtrlDown, CurrentArrowMode.IsReversed);
    // The preview event tunnels, so this runs before child elements handle the press. The same
    // boxed tuple goes to CanExecute and Execute, so the command must cast it to (bool, bool).
    if (MouseClickCommand != null && MouseClickCommand.CanExecute(isPartialReversed)) MouseClickCommand.Execute(isPartialReversed);
  }

  /// <summary>
  /// Bindings and XAML use the registered name MouseClickCommand, not the field name.
  /// </summary>
  public static readonly DependencyProperty CommandProperty = DependencyProperty.Register("MouseClickCommand", typeof(ICommand), typeof(OrderDetailsStatusArrow), new PropertyMetadata(null));

  public ICommand MouseClickCommand
  {
    get { return (ICommand)GetValue(CommandProperty); }
    set { SetValue(CommandProperty, value); }
  }
    


  #region Arrow Move Modes

  /// <summary>
  /// Strategy for one arrow shape; DrawDefault and DrawReversed set IsReversed, which the click
  /// handler reads.
  /// </summary>
  private interface IArrow
  {
    void DrawDefault();
    void DrawReversed();
    bool IsReversed { get; set; }
  }

  private class PlainArrow : IArrow
  {
    private readonly OrderDetailsStatusArrow _parent;

    public PlainArrow(OrderDetailsStatusArrow parent)
    {
      _parent = parent;
    }

    /// <summary>
    /// Points right: the right arrowhead and far-left rectangle are shown, and the left arrowhead
    /// and far-right rectangle are hidden; DrawReversed mirrors each of those four.
    /// </summary>
    public void DrawDefault()
    {
      _parent.ArrowLeft.Visibility = Visibility.Collapsed;
      _parent.FarLeftRectangle.Visibility = Visibility.Visible;
      _parent.LeftRectangle.Visibility = Visibility.Visible;
      _parent.MiddleRectangle.Visibility = Visibility.Visible;
      _parent.RightRectangle.Visibility = Visibility.Visible;
      _parent.ArrowRight.Visibility = Visibility.Visible;
      _parent.FarRightRectangle.Visibility = Visibility.Collapsed;

      IsReversed = false;
    }

    public void DrawReversed()
    {
      _parent.ArrowLeft.Visibility = Visibility.Visible;
      _parent.FarLeftRectangle.Visibility = Visibility.Collapsed;
      _parent.LeftRectangle.Visibility = Visibility.Visible;
      _parent.MiddleRectangle.Visibility = Visibility.Visible;
      _parent.RightRectangle.Visibility = Visibility.Visible;
      _parent.ArrowRight.Visibility = Visibility.Collapsed;
      _parent.FarRightRectangle.Visibility = Visibility.Visible;

      IsReversed = true;
    }

    public bool IsReversed { get; set; }
  }

  private class DownRightArrow : IArrow
  {
    private readonly OrderDetailsStatusArrow _parent;

    public DownRightArrow(OrderDetailsStatusArrow parent)
    {
      _parent = parent;
    }

    /// <summary>
    /// Hides the left straight segments and shows the LeftAndUp piece, leaving ArrowLeft,
    /// FarRightRectangle and the up and down pieces as they were.
    /// </summary>
    public void DrawDefault()
    {
      _parent.FarLeftRectangle.Visibility = Visibility.Collapsed;

      _parent.LeftRectangle.Visibility = Visibility.Collapsed;
      _parent.MiddleRectangle.Visibility = Visibility.Collapsed;
      _parent.LeftAndUp.Visibility = Visibility.Visible;
      _parent.RightRectangle.Visibility = Visibility.Visible;
      _parent.ArrowRight.Visibility = Visibility.Visible;
      IsReversed = false;
    }

    public void DrawReversed()
    {
      // Only the flag changes; the shapes keep their default look, yet a press still reports
      // reversed.
      IsReversed = true;
    }

    public bool IsReversed { get; set; }
  }

  private class UpAndRightArrow : IArrow
  {
    private readonly OrderDetailsStatusArrow _parent;

    public UpAndRightArrow(OrderDetailsStatusArrow parent)
    {
      _parent = parent;
    }

    /// <summary>
    /// Default shows UpArrowRightArrow and the right arrowhead; DrawReversed swaps them for
    /// DownAndLeft and the left arrowhead and also hides the far-left rectangle.
    /// </summary>
    public void DrawDefault()
    {
      _parent.ArrowLeft.Visibility = Visibility.Collapsed;
      _parent.FarLeftRectangle.Visibility = Visibility.Visible;
      _parent.LeftRectangle.Visibility = Visibility.Visible;
      _parent.UpArrowRightArrow.Visibility = Visibility.Visible;
      _parent.DownAndLeft.Visibility = Visibility.Collapsed;
      _parent.MiddleRectangle.Visibility = Visibility.Visible;
      _parent.RightRectangle.Visibility = Visibility.Visible;
      _parent.ArrowRight.Visibility = Visibility.Visible;
      IsReversed = false;
    }

    public void DrawReversed()
    {
      _parent.ArrowLeft.Visibility = Visibility.Visible;
      _parent.FarLeftRectangle.Visibility = Visibility.Collapsed;
      _parent.LeftRectangle.Visibility = Visibility.Visible;
      _parent.UpArrowRightArrow.Visibility = Visibility.Collapsed;
      _parent.DownAndLeft.Visibility = Visibility.Visible;
      _parent.MiddleRectangle.Visibility = Visibility.Visible;
      _parent.RightRectangle.Visibility = Visibility.Visible;
      _parent.ArrowRight.Visibility = Visibility.Collapsed;
      IsReversed = true;
    }

    public bool IsReversed { get; set; }
  }

  #endregion
}
