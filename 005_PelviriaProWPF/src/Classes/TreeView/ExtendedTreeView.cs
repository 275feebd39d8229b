/*
 * TreeView that copies its read-only SelectedItem into the settable dependency property
 * SelectedItem_, so the selection can be bound. The copy runs only from tree to property; setting
 * SelectedItem_ does not select a node.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Classes.TreeView
{
    // ExtendedTreeView
    public class ExtendedTreeView : System.Windows.Controls.TreeView
    {
        public static readonly DependencyProperty SelectedItem_Property =
            DependencyProperty.Register("SelectedItem_", typeof(object), typeof(ExtendedTreeView), new UIPropertyMetadata(null));

        public ExtendedTreeView()
            : base()
        {
            this.SelectedItemChanged += new RoutedPropertyChangedEventHandler<object>(SelectedItemChangedHandler);
        }

        void SelectedItemChangedHandler(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            // A null selection is not copied, so SelectedItem_ keeps the last selected item when
            // the selection is cleared.
            if (this.SelectedItem != null)
                this.SetValue(SelectedItem_Property, this.SelectedItem);
        }

        public object SelectedItem_
        {
            get { return (object)this.GetValue(SelectedItem_Property); }
            set { this.SetValue(SelectedItem_Property, value); }
        }
    }
}
