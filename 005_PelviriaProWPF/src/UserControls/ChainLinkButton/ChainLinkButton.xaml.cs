/*
 * Toggle control that shows a linked or an unlinked image according to IsChecked and picks a
 * tooltip for each state. Hovering shows a separate image and hides the other two, saving their
 * visibilities so that leaving can put them back. A toggle during hover clears that restore, so
 * the new state stays. IsChecked changes made by binding reach the image logic through the change
 * callback.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace Pelviria.Pro.WPF.UserControls.ChainLinkButton;

public partial class ChainLinkButton : UserControl
{
  public static readonly DependencyProperty IsCheckedProperty =
      DependencyProperty.Register("IsChecked", typeof(bool), typeof(ChainLinkButton),
      new UIPropertyMetadata(false, new PropertyChangedCallback(isCheckedChangedCallback)));
  private static void isCheckedChangedCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
  {
    ChainLinkButton c = (ChainLinkButton)d;
    // Reassigns through the CLR setter so that changes made by binding update the images; SetValue
    // with the now-equal value raises no further callback.
    c.IsChecked = (bool)e.NewValue;
  }

  public bool IsChecked
  {
    get { return (bool)GetValue(IsCheckedProperty); }
    set
    {
      SetValue(IsCheckedProperty, value);

      // Clearing the flag stops MouseLeave from restoring the visibilities saved before this
      // change.
      RestoreOriginalImageVisibility = false;
      MouseOverImage.Visibility = System.Windows.Visibility.Collapsed;

      if (value == true)
      {
        UnlinkedImage.Visibility = System.Windows.Visibility.Collapsed;
        LinkedImage.Visibility = System.Windows.Visibility.Visible;
      }
      else
      {
        UnlinkedImage.Visibility = System.Windows.Visibility.Visible;
        LinkedImage.Visibility = System.Windows.Visibility.Collapsed;
      }

      UdateToolTip();
    }
  }

  private string _toolTipWhenChecked;
  public string ToolTipWhenChecked
  {
    get { return _toolTipWhenChecked; }
    set
    {
      if (ToolTipWhenChecked == value)
        return;
      
      // Turns the two-character sequence backslash-n, as typed in XAML, into a real line break;
      // the early return compares against the already converted text.
      _toolTipWhenChecked = value.Replace("\\n", System.Environment.NewLine);
      UdateToolTip();
    }
  }

  private string _toolTipWhenUnChecked;
  public string ToolTipWhenUnChecked
  {
    get { return _toolTipWhenUnChecked; }
    set
    {
      if (ToolTipWhenUnChecked == value)
        return;

      _toolTipWhenUnChecked = value.Replace("\\n", System.Environment.NewLine);
      UdateToolTip();
    }
  }

  private void UdateToolTip()
  {
    if (IsChecked)
      this.ToolTip = ToolTipWhenChecked;
    else
      this.ToolTip = ToolTipWhenUnChecked;
  }

  public Visibility UnlinkedImageOriginalVisibility { get; set; }

  public Visibility LinkedImageOriginalVisibility { get; set; }

  public bool RestoreOriginalImageVisibility { get; set; }
  
  public ChainLinkButton()
  {
    InitializeComponent();
  }

  private void UserControl_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
  {
    MouseOverImage.Visibility = Visibility.Collapsed;
    // Flips the state; the setter redraws the images and the tooltip.
    IsChecked = !IsChecked;
  }

  private void UserControl_MouseEnter(object sender, MouseEventArgs e)
  {
    MouseOverImage.Visibility = Visibility.Visible;

    RestoreOriginalImageVisibility = true;

    // Saved here so that MouseLeave can undo the hiding below.
    LinkedImageOriginalVisibility = LinkedImage.Visibility;
    UnlinkedImageOriginalVisibility = UnlinkedImage.Visibility;

    LinkedImage.Visibility = System.Windows.Visibility.Collapsed;
    UnlinkedImage.Visibility = System.Windows.Visibility.Collapsed;
  }

  private void UserControl_MouseLeave(object sender, MouseEventArgs e)
  {
    MouseOverImage.Visibility = Visibility.Collapsed;

    if (RestoreOriginalImageVisibility)
    {
      LinkedImage.Visibility = LinkedImageOriginalVisibility;
      UnlinkedImage.Visibility = UnlinkedImageOriginalVisibility;
    }
  }
}
