/*
 * Shows one e-commerce channel queue and its items through ECommerceChannelViewerViewModel.
 * Toolbar and row buttons call IXTETOR.ECommerce.Queues directly, then call the view model's
 * Refresh so the bound data catches up. Pause and resume change the queue's enabled flag, notify
 * the server, and then reread that flag to swap which button is live. A DispatcherTimer repeats
 * Refresh while the auto refresh box is checked, and SetAutoRefreshInterval, which the manager
 * window shares, sets its interval from the numeric box.
 */
using System;
using System.Diagnostics;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Threading;
using IXTETOR;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.ECommerce;

namespace Pelviria.Pro.WPF.Views.Ecommerce
{
    public partial class frmECommerceChannelViewer : Window
    {
        private readonly ECommerceChannelViewerViewModel ViewModel;
        private readonly DispatcherTimer AutoRefreshTimer;

        private readonly int QueueId;

        /// <summary>
        /// Builds only the XAML controls; no view model, timer, queue id or DataContext is set.
        /// </summary>
        public frmECommerceChannelViewer()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Every later action works on queueId. The timer is created at one second but not started,
        /// since only checking the auto refresh box starts it, and closing the window stops it.
        /// </summary>
        public frmECommerceChannelViewer(int queueId)
        {
            InitializeComponent();

            QueueId = queueId;

            ViewModel = new ECommerceChannelViewerViewModel(queueId);

            DataContext = ViewModel;

            AutoRefreshTimer = new DispatcherTimer();
            AutoRefreshTimer.Interval = new TimeSpan(0, 0, 1);
            AutoRefreshTimer.Tick += AutoRefreshTimer_Tick;
            Closed += (s, e) => AutoRefreshTimer.Stop();

            UpdateToolbarButtons();
        }

        /// <summary>
        /// Stopping before the refresh and starting after it puts the next tick a full interval
        /// after Refresh has finished. An exception is only traced, so one failed refresh does not
        /// end auto refresh.
        /// </summary>
        private void AutoRefreshTimer_Tick(object sender, EventArgs e)
        {
            AutoRefreshTimer.Stop();
            try
            {
                ViewModel.Refresh();
            }
            catch (Exception ex)
            {
                Trace.TraceError("frmECommerceChannelViewer.AutoRefreshTimer_Tick: EXCEPTION: " + Exceptions.ToString(ex));
            }
            AutoRefreshTimer.Start();
        }

        /// <summary>
        /// Reads the live queue rather than the view model. An enabled queue can only be paused and
        /// a disabled one only resumed, and purge needs at least one item, so a count of 0 leaves
        /// it off.
        /// </summary>
        private void UpdateToolbarButtons()
        {
            if (IXTETOR.ECommerce.Queues.Queue(QueueId).Enabled)
            {
                btnResume.IsEnabled = false;
                btnPause.IsEnabled = true;
            }
            else
            {
                btnResume.IsEnabled = true;
                btnPause.IsEnabled = false;
            }

            btnPurge.IsEnabled = IXTETOR.ECommerce.Queues.QueueItems.Count(QueueId) > 0;
        }

        /// <summary>
        /// Sets the auto refresh interval from the interval box's content once the typed text is in, in
        /// whole seconds; a zero interval is ignored, and the timer restarts only when auto refresh is
        /// on. The manager window's interval box uses it too.
        /// </summary>
        internal static void SetAutoRefreshInterval(DispatcherTimer timer, TextBox box, string typed, bool autoRefresh)
        {
            // The typed text is not yet in the box, so the result is rebuilt by replacing the
            // selection. For example, "5" with the caret after it plus a typed "0" gives "50",
            // which is fifty seconds, while "12" fully selected plus "3" gives "3".
            string text = box.Text.Remove(box.SelectionStart, box.SelectionLength).Insert(box.SelectionStart, typed);
            int seconds;
            if (int.TryParse(text, out seconds) && seconds > 0)
            {
                // Stopping first makes the new interval count from now rather than from the
                // previous tick.
                timer.Stop();
                timer.Interval = new TimeSpan(0, 0, seconds);
                if (autoRefresh)
                {
                    timer.Start();
                }
            }
        }

        private void NumberValidationTextBox(object sender, TextCompositionEventArgs e)
        {
            // The pattern is not anchored, so any composition containing at least one digit
            // passes; anything else is marked handled and never reaches the box.
            Regex regex = new Regex("[0-9]?[0-9]");

            if (regex.IsMatch(e.Text))
            {
                if (!string.IsNullOrEmpty(e.Text))
                {
                    SetAutoRefreshInterval(AutoRefreshTimer, (TextBox)sender, e.Text, cbAutoRefresh.IsChecked.GetValueOrDefault());
                }
            }
            else
            {
                e.Handled = true;
            }
        }

        private void ButtonBase_OnClick(object sender, RoutedEventArgs e)
        {
            // Each row's button carries its own queue item as DataContext.
            EcommerceQueueItem item = (EcommerceQueueItem) ((FrameworkElement) sender).DataContext;

            if (MessageBox.Show("Are you sure you want to delete this item from the ECommerce Channel queue?",
                "Delete Item", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
            {
                return;
            }

            // Removal happens only after a Yes, and the refresh that follows drops the row from
            // the bound list.
            IXTETOR.ECommerce.Queues.QueueItems.Remove(item.Id);

            ViewModel.Refresh();
        }

        private void btnRetry_OnClick(object sender, RoutedEventArgs e)
        {
            EcommerceQueueItem item = (EcommerceQueueItem)((FrameworkElement)sender).DataContext;

            // Resets this one item's retry count without asking for confirmation.
            IXTETOR.ECommerce.Queues.QueueItems.ResetRetryCount(item.Id);

            ViewModel.Refresh(); 
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            ViewModel.Refresh();
        }

        private void cbAutoRefresh_Click(object sender, RoutedEventArgs e)
        {
            if (cbAutoRefresh.IsChecked.GetValueOrDefault())
            {
                AutoRefreshTimer.Start();
            }
            else
            {
                AutoRefreshTimer.Stop();
            }
        }

        private void btnResume_Click(object sender, RoutedEventArgs e)
        {
            // The server notification follows the state change, and UpdateToolbarButtons runs last
            // so it reads the new enabled flag.
            IXTETOR.ECommerce.Queues.Enable(QueueId);
            IXTETOR.ECommerce.Queues.NotifyServerQueueChanged(QueueId);

            ViewModel.Refresh();

            UpdateToolbarButtons();
        }

        private void btnPause_Click(object sender, RoutedEventArgs e)
        {
            // Same order as resume: disable, notify the server, refresh, then recompute the
            // buttons.
            IXTETOR.ECommerce.Queues.Disable(QueueId);
            IXTETOR.ECommerce.Queues.NotifyServerQueueChanged(QueueId);

            ViewModel.Refresh();

            UpdateToolbarButtons();
        }

        private void btnPurge_Click(object sender, RoutedEventArgs e)
        {
            if (
                MessageBox.Show(
                    "Are you sure you want to purge all pending notifications from the channel '" +
                    ViewModel.QueueDescription + "'?",
                    "Purge Channel", MessageBoxButton.YesNo, MessageBoxImage.Exclamation) ==
                MessageBoxResult.Yes)
            {
                // Clears every item of this queue, only after a Yes to the prompt naming the
                // channel.
                IXTETOR.ECommerce.Queues.QueueItems.Clear(QueueId);
                ViewModel.Refresh();
            }
        }

        private void btnRetryAll_Click(object sender, RoutedEventArgs e)
        {
            if (MessageBox.Show("Are you sure you want to retry all items in the ECommerce Channel queue?", "Retry All Items", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
            {
                return;
            }

            try
            {
                // The wait cursor covers the whole sequence. The finally restores the default
                // cursor even when a call throws; exceptions are not caught here.
                Mouse.OverrideCursor = Cursors.Wait;

                // Pause the queue
                IXTETOR.ECommerce.Queues.Disable(QueueId);
                IXTETOR.ECommerce.Queues.NotifyServerQueueChanged(QueueId);

                // Loop through all queue items and reset their retry count to 0
                foreach (EcommerceQueueItem item in ViewModel.QueueItems)
                {
                    IXTETOR.ECommerce.Queues.QueueItems.ResetRetryCount(item.Id);
                }

                // Resume the queue
                IXTETOR.ECommerce.Queues.Enable(QueueId);
                IXTETOR.ECommerce.Queues.NotifyServerQueueChanged(QueueId);

                // Refresh the form
                ViewModel.Refresh();
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }
    }
}
