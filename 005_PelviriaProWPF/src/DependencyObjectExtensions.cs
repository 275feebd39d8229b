/*
 * Extension that searches a WPF visual tree depth-first for the first descendant of a given type,
 * returning null when none exists.
 */
#region

using System.Windows;
using System.Windows.Media;

#endregion

namespace Pelviria.Pro.WPF
{
    public static class DependencyObjectExtensions
    {
        public static T FindVisualChild<T>(this DependencyObject obj) where T : DependencyObject
        {
            for (var i = 0; i < VisualTreeHelper.GetChildrenCount(obj); i++)
            {
                var child = VisualTreeHelper.GetChild(obj, i);
                // The child is tested before its own subtree, so the nearest match in pre-order
                // wins over deeper ones.
                if (child != null && child is T) return (T) child;
                var childOfChild = FindVisualChild<T>(child);
                if (childOfChild != null) return childOfChild;
            }

            // Reached when no child or descendant is a T, including when obj has no visual
            // children.
            return null;
        }
    }
}
