/*
 * Attached bool property that focuses the element it is set on whenever the value changes to true;
 * changing it to false does nothing.
 */
using System.Windows;

namespace Pelviria.Pro.WPF.Classes
{
  public static class ControlFocuser
  {
    public static readonly DependencyProperty IsFocusedProperty = DependencyProperty.RegisterAttached(
      "IsFocused", typeof (bool), typeof (ControlFocuser), new UIPropertyMetadata(false, OnIsFocusedPropertyChanged));

    public static bool GetIsFocused(DependencyObject obj)
    {
      return (bool) obj.GetValue(IsFocusedProperty);
    }

    public static void SetIsFocused(DependencyObject obj, bool value)
    {
      obj.SetValue(IsFocusedProperty, value);
    }

    private static void OnIsFocusedPropertyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
    {
      // The cast assumes the property is attached only to UIElements; any other DependencyObject
      // throws here.
      var uie = (UIElement) d;
      if ((bool) e.NewValue)
        uie.Focus();
    }
  }
}
