/*
 * Lets the user search for customers and pick one in a modal dialog. The choice is returned
 * through CustomerId and CustomerNo, with DialogResult set to true. Typing in the search box arms
 * a 250 ms timer, and its tick rebuilds a paged asynchronous collection bound as the DataContext.
 * Return, the search button and window load rebuild it at once. Return, double-click or OK on a
 * selected row copies its ids and closes the dialog. Column widths are recomputed from the list
 * width on load and on every resize.
 */
using Pelviria.Pro.WPF.Classes;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Threading;
using DataVirtualization;

namespace Pelviria.Pro.WPF.Views.Customers
{
    /// <summary>
    /// Interaction logic for CustomerPicker.xaml
    /// </summary>
    public partial class CustomerPicker : Window
    {
        /// <summary>
        /// Delays the search while the user types: ordinary key presses in the search box arm it
        /// and its own tick disarms it, so a refresh runs after the interval rather than on every
        /// key.
        /// </summary>
        private DispatcherTimer keyPressTimer;
        /// <summary>
        /// Set only in SelectCustomerAndClose, together with CustomerNo, just before DialogResult
        /// becomes true.
        /// </summary>
        public int CustomerId { get; set; }
        public int CustomerNo { get; set; }
        /// <summary>
        /// Counts the calls to ResizeListviewColumns that forced the scrollbar-visible width; after
        /// two such calls the real scrollbar visibility is used.
        /// </summary>
        public int LoadCount { get; set; }

        public CustomerPicker()
        {
            InitializeComponent();

            //Initialize a timer controlling how often refresh account picker after text input
            //This is to prevent too many request fired on text input
            keyPressTimer = new DispatcherTimer();
            keyPressTimer.Interval = TimeSpan.FromMilliseconds(250);
            keyPressTimer.IsEnabled = false;
            keyPressTimer.Tick += KeyPressTimer_Tick;

            this.txtSearch.Focus();
        }

        private void KeyPressTimer_Tick(object sender, EventArgs e)
        {
            // Disabled before refreshing so that one arming produces one refresh.
            keyPressTimer.IsEnabled = false;
            RefreshCustomerList();
        }

        private void btnSearch_Click(object sender, RoutedEventArgs e)
        {
            RefreshCustomerList();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            RefreshCustomerList();
            ResizeListviewColumns();
        }

        private void RefreshCustomerList()
        {
            //set async collection
            var customerPickerProvider = new CustomerPickerProvider(1000, 0, this.txtSearch.Text);

            // Each call replaces the DataContext with a new collection built from the current
            // search text, fetching 100 items per page with a timeout given in milliseconds (30 *
            // 1000 = 30000).
            int pageSize = 100;
            int pageTimeout = 30;
            this.DataContext = new AsyncVirtualizingCollection<CustomerPickerCustomer>(customerPickerProvider, pageSize, pageTimeout * 1000, this.txtSearch.Text);
        }

        private void txtSearch_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                RefreshCustomerList();
                return;
            }

            if (e.Key == Key.Up || e.Key == Key.Down)
            {
                lvCustomers.Focus();
                return;
            }

            if (e.Key == Key.Escape)
            {
                // Closing here leaves DialogResult unset, so the caller's ShowDialog does not
                // return true.
                this.Close();
                return;
            }

            // Any other key, including ordinary characters, arms the timer instead of refreshing
            // straight away.
            keyPressTimer.IsEnabled = true;
        }

        private void btnOk_Click(object sender, RoutedEventArgs e)
        {
            if (this.lvCustomers.SelectedItems.Count == 0)
            {
                MessageBox.Show(
                    "No customer selected.",
                    "No Customer Selected",
                    MessageBoxButton.OK,
                    MessageBoxImage.Stop);
                return;
            }

            SelectCustomerAndClose();
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void lvCustomers_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                SelectCustomerAndClose();
            }
        }

        private void SelectCustomerAndClose()
        {
            // Return or a double-click with no row selected does nothing.
            if (lvCustomers.SelectedItem == null)
                return;

            var customer = (CustomerPickerCustomer)lvCustomers.SelectedItem;

            this.CustomerId = customer.CustomerId;
            this.CustomerNo = customer.CustomerNo;

            // This is the only path in the window that sets DialogResult to true.
            this.DialogResult = true;
            this.Close();
        }

        private void lvCustomers_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            ResizeListviewColumns();
        }

        private void ResizeListviewColumns()
        {
            var lv = lvCustomers;

            var column = (GridView)lv.View;

            var visibility = lv.FindVisualChild<ScrollViewer>().ComputedVerticalScrollBarVisibility;

            // For the first two calls the scrollbar is assumed visible, which reserves the wider
            // margin.
            if (LoadCount < 2)
            {
                //this is hack as vertical scrollbar visibility is not set until certain events happen
                visibility = Visibility.Visible;

                LoadCount++;
            }

            // Example: an ActualWidth of 528 with the scrollbar visible gives 500, which is split
            // into 200, 200 and 100 across the three columns.
            var width = lv.ActualWidth - (visibility == Visibility.Visible ? 28 : 10);

            double col0 = 0.4;
            double col1 = 0.4;
            double col2 = 0.2;

            column.Columns[0].Width = width * col0;
            column.Columns[1].Width = width * col1;
            column.Columns[2].Width = width * col2;
        }

        private void lvCustomers_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            SelectCustomerAndClose();
        }
    }
}
