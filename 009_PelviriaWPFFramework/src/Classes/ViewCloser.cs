/*
 * Lets a view model close its window by setting a bool? attached property on a Window. While a
 * modal dialog runs on the thread, the value goes to the window's DialogResult; otherwise only
 * true closes the window.
 */
using System;
using System.Windows;
using System.Windows.Interop;

namespace Pelviria.WPF.Framework.Classes
{
    public static class ViewCloser
    {
        public static readonly DependencyProperty DialogResultProperty =
          DependencyProperty.RegisterAttached(
          "DialogResult",
          typeof(bool?),
          typeof(ViewCloser),
          new PropertyMetadata(DialogResultChanged));

        private static void DialogResultChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var window = d as Window;
            if (window != null)
            {
                // WPF closes a window shown with ShowDialog as soon as its DialogResult is set, so
                // no Close call is needed in this branch.
                if (ComponentDispatcher.IsThreadModal)
                {
                    window.DialogResult = e.NewValue as Nullable<bool>;
                }
                else if (e.NewValue as Nullable<bool> == true)
                {
                    try
                    {
                        window.Close();
                    }
                    catch (Exception ex)
                    {
                        Console.WriteLine(ex);
                    }
                }
            }
        }

        public static void SetDialogResult(Window target, Nullable<bool> value)
        {
            target.SetValue(DialogResultProperty, value);
        }
    }
}
