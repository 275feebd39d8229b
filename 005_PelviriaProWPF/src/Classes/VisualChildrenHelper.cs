/*
 * Searches the WPF visual tree below an element for descendants of a given type.
 * FindVisualChildren yields matches lazily in depth-first order, each child before its own
 * descendants, and FindVisualChild takes the first of these.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;

namespace Pelviria.Pro.WPF.Classes
{
    public static class VisualChildrenHelper
    {
        /// <summary>
        /// Find all visual children of the specified dependency object
        /// </summary>
        public static IEnumerable<T> FindVisualChildren<T>(DependencyObject depObj) where T : DependencyObject
        {
            // A null start yields an empty sequence, and the start element itself is never
            // included.
            if (depObj != null)
            {
                for (var i = 0; i < VisualTreeHelper.GetChildrenCount(depObj); i++)
                {
                    var child = VisualTreeHelper.GetChild(depObj, i);
                    if (child != null && child is T)
                    {
                        yield return (T)child;
                    }

                    foreach (T childOfChild in FindVisualChildren<T>(child))
                    {
                        yield return childOfChild;
                    }
                }
            }
        }

        public static childItem FindVisualChild<childItem>(DependencyObject obj) where childItem : DependencyObject
        {
            foreach (childItem child in FindVisualChildren<childItem>(obj))
            {
                return child;
            }

            // A null start, or no matching descendant, gives null.
            return null;
        }
    }
}
