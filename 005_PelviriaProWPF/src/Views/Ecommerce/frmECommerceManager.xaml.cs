/*
 * Lists the e-commerce channel queues through ECommerceManagerViewModel and lets a user create,
 * edit, delete, pause, resume, purge and view the selected one. Button states come from the
 * ALLOW_PRODUCTS_EDIT_CHANNEL_MANAGER grant for UserId and, in UpdateToolbarButtons, from the
 * selected channel's paused flag and item count. Each action calls IXTETOR.ECommerce.Queues, pairs
 * every enable or disable with a server notification, and refreshes the view model; failures are
 * shown and traced. Viewing opens frmECommerceChannelViewer modally, and auto refresh reuses the
 * viewer's interval setter.
 */
using System;
using System.Diagnostics;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Threading;
using IXTETOR;
using Pelviria.Pro.WPF.ViewModels.ECommerce;

namespace Pelviria.Pro.WPF.Views.Ecommerce
{
    public partial class frmECommerceManager : Window
    {
        /// <summary>
        /// Serves as the DataContext and is refreshed after each action that changes a channel.
        /// </summary>
        public ECommerceManagerViewModel Queues;
        private readonly DispatcherTimer AutoRefreshTimer;

        public int UserId { get; set; }

        /// <summary>
        /// The channel list is loaded before the view model becomes DataContext.
        /// </summary>
        public frmECommerceManager(int userId)
        {
            InitializeComponent();

            UserId = userId;
           
            Queues = new ECommerceManagerViewModel();
            Queues.Refresh();

            DataContext = Queues;

            // Created at one second but not started. Only checking the auto refresh box starts it,
            // and closing the window stops it.
            AutoRefreshTimer = new DispatcherTimer();
            AutoRefreshTimer.Interval = new TimeSpan(0, 0, 1);
            AutoRefreshTimer.Tick += AutoRefreshTimer_Tick;
            Closed += (sender, args) => AutoRefreshTimer.Stop();

            // DoPermissions runs after this call, so its settings win at startup. With the grant,
            // edit, delete, resume, pause and purge are on even with nothing selected, until the
            // first selection change recomputes them; view stays off.
            UpdateToolbarButtons();

            DoPermissions();
        }

        /// <summary>
        /// Sets all six editing buttons from the one grant alone, without regard to selection or
        /// paused state.
        /// </summary>
        private void DoPermissions()
        {
            // Check the current user's own permissions for things to enable/disable
            if (IXTETOR.Users.Permissions.IsGranted(UserId, "ALLOW_PRODUCTS_EDIT_CHANNEL_MANAGER"))
            {
                btnNew.IsEnabled = true;
                btnEdit.IsEnabled = true;
                btnDelete.IsEnabled = true;

                btnResume.IsEnabled = true;
                btnPause.IsEnabled = true;
                btnPurge.IsEnabled = true;
            }
            else
            {
                btnNew.IsEnabled = false;
                btnEdit.IsEnabled = false;
                btnDelete.IsEnabled = false;

                btnResume.IsEnabled = false;
                btnPause.IsEnabled = false;
                btnPurge.IsEnabled = false;
            }
        }

        /// <summary>
        /// Same stop, refresh, start pattern as the viewer: the next tick comes a full interval
        /// after the refresh ends, and a failure is only traced.
        /// </summary>
        private void AutoRefreshTimer_Tick(object sender, EventArgs e)
        {
            AutoRefreshTimer.Stop();
            try
            {
                Queues.Refresh();
            }
            catch (Exception ex)
            {
                Trace.TraceError("frmECommerceManager.AutoRefreshTimer_Tick: EXCEPTION: " + Exceptions.ToString(ex));
            }
            AutoRefreshTimer.Start();
        }

        /// <summary>
        /// Recomputes the toolbar whenever the selection this handler is wired to changes.
        /// </summary>
        private void lbCompanies_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            UpdateToolbarButtons();
        }

        private void UpdateToolbarButtons()
        {
            // With nothing selected, every channel-specific button is off regardless of the grant.
            if (lbChannels.SelectedItems.Count == 0)
            {
                btnEdit.IsEnabled = false;
                btnDelete.IsEnabled = false;
                btnResume.IsEnabled = false;
                btnPause.IsEnabled = false;
                btnView.IsEnabled = false;
                btnPurge.IsEnabled = false;
            }
            else
            {
                // SelectedItem is the first selected channel, so with several selected the buttons
                // follow that one.
                ECommerceQueue q = (ECommerceQueue) lbChannels.SelectedItem;

                // The grant is looked up again on every call rather than kept.
                bool canEdit = IXTETOR.Users.Permissions.IsGranted(UserId, "ALLOW_PRODUCTS_EDIT_CHANNEL_MANAGER");

                btnEdit.IsEnabled = canEdit;
                btnDelete.IsEnabled = canEdit;
                btnView.IsEnabled = true;

                // Uses the paused flag of the loaded list item, as of the last Refresh. Resume or
                // pause is offered, never both, and only with the grant.
                if (q.IsPaused)
                {
                    btnResume.IsEnabled = canEdit;
                    btnPause.IsEnabled = false;
                }
                else
                {
                    btnResume.IsEnabled = false;
                    btnPause.IsEnabled = canEdit;
                }

                // The short-circuit skips the count query without the grant. With the grant and a
                // count of 0, purge stays off.
                btnPurge.IsEnabled = canEdit && IXTETOR.ECommerce.Queues.QueueItems.Count(q.QueueId) > 0;
            }
        }

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // QueueId 0 opens the editor for a new channel; afterwards frm.QueueId is used as
                // the new channel's id.
                frmECommerceChannelEditor frm = new frmECommerceChannelEditor(0);

                // GetValueOrDefault turns a null result into false, so only an explicit true
                // counts as created.
                if (frm.ShowDialog().GetValueOrDefault())
                {
                    if (
                        MessageBox.Show(
                            "Your new channel has been created, but is currently paused.\n\r\n\rDo you want to un-pause the channel so that it can begin processing requests straight away?",
                            "Channel Paused", MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
                    {
                        // Enable then notify, the same pairing as resume. The list below is
                        // refreshed whether or not the user agreed.
                        IXTETOR.ECommerce.Queues.Enable(frm.QueueId);
                        IXTETOR.ECommerce.Queues.NotifyServerQueueChanged(frm.QueueId);
                    }
                    
                    Queues.Refresh();
                }
            }
            catch (Exception ex)
            {
                // The user sees only ex.Message, while the trace gets the fuller
                // Exceptions.ToString text.
                MessageBox.Show(
                    "Error Creating Channel" + System.Environment.NewLine + System.Environment.NewLine + ex.Message,
                    "Error Adding Channel", MessageBoxButton.OK, MessageBoxImage.Error);

                Trace.TraceError("frmECommerceManager.btnNew_Click: EXCEPTION: " + Exceptions.ToString(ex));
            }
        }

        private void NumberValidationTextBox(object sender, TextCompositionEventArgs e)
        {
            Regex regex = new Regex("[0-9]?[0-9]");

            // Same check as the viewer window: the interval is the box's resulting content in
            // whole seconds, e.g. 12 gives twelve seconds.
            if (regex.IsMatch(e.Text))
            {
                if (!string.IsNullOrEmpty(e.Text))
                {
                    frmECommerceChannelViewer.SetAutoRefreshInterval(AutoRefreshTimer, (TextBox)sender, e.Text, cbAutoRefresh.IsChecked.GetValueOrDefault());
                }
            }
            else
            {
                e.Handled = true;
            }
        }

        private void btnEdit_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (lbChannels.SelectedItem == null)
                {
                    MessageBox.Show("No channel selected.", "No channel selected", MessageBoxButton.OK,
                        MessageBoxImage.Exclamation);

                    return;
                }

                // The selected channel's id tells the editor which channel to open.
                frmECommerceChannelEditor frm = new frmECommerceChannelEditor(((ECommerceQueue) lbChannels.SelectedItem).QueueId);

                // Refreshes only when the editor returns true; a cancelled edit leaves the list as
                // it was.
                if (frm.ShowDialog().GetValueOrDefault())
                {
                    Queues.Refresh();
                }
            }
            catch (Exception ex)
            {
                // Unlike the other handlers, this box shows Exceptions.ToString(ex) rather than
                // ex.Message.
                MessageBox.Show("Error Editing ECommerce Channel." + System.Environment.NewLine + System.Environment.NewLine + Exceptions.ToString(ex),
                    "Error Editing Channel", MessageBoxButton.OK, MessageBoxImage.Error);

                Trace.TraceError("frmECommerceManager.btnEdit_Click: EXCEPTION: " + Exceptions.ToString(ex));
            }
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (lbChannels.SelectedItem == null)
                {
                    MessageBox.Show("No channel selected.", "No channel selected", MessageBoxButton.OK,
                        MessageBoxImage.Exclamation);

                    return;
                }

                if (MessageBox.Show("Are you sure you want to delete the channel '" +
                                    ((ECommerceQueue) lbChannels.SelectedItem).Description +
                                    "'?\r\n\r\nAny notifications that are currently being processed for this channel will also be deleted.",
                    "Delete Channel", MessageBoxButton.YesNo, MessageBoxImage.Exclamation) == MessageBoxResult.Yes)
                {
                    // SafeDelete runs only after a Yes to the prompt warning that notifications in
                    // progress go with the channel.
                    IXTETOR.ECommerce.Queues.SafeDelete(((ECommerceQueue) lbChannels.SelectedItem).QueueId);
                    Queues.Refresh();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(
                    "Error Deleting Channel" + System.Environment.NewLine + System.Environment.NewLine + ex.Message,
                    "Error Deleting Channel", MessageBoxButton.OK, MessageBoxImage.Error);

                Trace.TraceError("frmECommerceManager.btnDelete_Click: EXCEPTION: " + Exceptions.ToString(ex));
            }
        }

        private void btnResume_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (lbChannels.SelectedItem == null)
                {
                    MessageBox.Show("No channel selected.", "No channel selected", MessageBoxButton.OK,
                        MessageBoxImage.Exclamation);

                    return;
                }

                // Enable, then notify the server, then refresh the list so the channel's paused
                // flag updates.
                IXTETOR.ECommerce.Queues.Enable(((ECommerceQueue) lbChannels.SelectedItem).QueueId);
                IXTETOR.ECommerce.Queues.NotifyServerQueueChanged(((ECommerceQueue)lbChannels.SelectedItem).QueueId);

                Queues.Refresh();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error Resuming Channel" + System.Environment.NewLine + System.Environment.NewLine + ex.Message,
                    "Error Resuming Channel", MessageBoxButton.OK, MessageBoxImage.Error);

                Trace.TraceError("frmECommerceManager.btnResume_Click: EXCEPTION: " + Exceptions.ToString(ex));
            }
        }

        private void btnPause_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (lbChannels.SelectedItem == null)
                {
                    MessageBox.Show("No channel selected.", "No channel selected", MessageBoxButton.OK,
                        MessageBoxImage.Exclamation);

                    return;
                }

                // Mirror of resume: disable, notify the server, refresh.
                IXTETOR.ECommerce.Queues.Disable(((ECommerceQueue) lbChannels.SelectedItem).QueueId);
                IXTETOR.ECommerce.Queues.NotifyServerQueueChanged(((ECommerceQueue)lbChannels.SelectedItem).QueueId);

                Queues.Refresh();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error Pausing Channel" + System.Environment.NewLine + System.Environment.NewLine + ex.Message,
                    "Error Pausing Channel", MessageBoxButton.OK, MessageBoxImage.Error);

                Trace.TraceError("frmECommerceManager.btnPause_Click: EXCEPTION: " + Exceptions.ToString(ex));
            }
        }

        private void btnPurge_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (lbChannels.SelectedItem == null)
                {
                    MessageBox.Show("No channel selected.", "No channel selected", MessageBoxButton.OK,
                        MessageBoxImage.Exclamation);

                    return;
                }

                if (
                    MessageBox.Show(
                        "Are you sure you want to purge all pending notifications from the channel '" +
                        ((ECommerceQueue) lbChannels.SelectedItem).Description + "'?",
                        "Purge Channel", MessageBoxButton.YesNo, MessageBoxImage.Exclamation) ==
                    MessageBoxResult.Yes)
                {
                    // Clears the selected channel's pending items, only after a Yes.
                    IXTETOR.ECommerce.Queues.QueueItems.Clear(((ECommerceQueue) lbChannels.SelectedItem).QueueId);
                    Queues.Refresh();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error Purging Channel" + System.Environment.NewLine + System.Environment.NewLine + ex.Message,
                    "Error Purging Channel", MessageBoxButton.OK, MessageBoxImage.Error);

                Trace.TraceError("frmECommerceManager.btnPurge_Click: EXCEPTION: " + Exceptions.ToString(ex));
            }
        }

        private void btnView_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (lbChannels.SelectedItem == null)
                {
                    MessageBox.Show("No channel selected.", "No channel selected", MessageBoxButton.OK,
                        MessageBoxImage.Exclamation);

                    return;
                }

                // The viewer is modal, so this window waits until it closes; its own timer stops
                // on close.
                frmECommerceChannelViewer frm =
                    new frmECommerceChannelViewer(((ECommerceQueue) lbChannels.SelectedItem).QueueId);
                frm.ShowDialog();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error Viewing Channel" + System.Environment.NewLine + System.Environment.NewLine + ex.Message,
                    "Error Viewing Channel", MessageBoxButton.OK, MessageBoxImage.Error);

                Trace.TraceError("frmECommerceManager.btnView_Click: EXCEPTION: " + Exceptions.ToString(ex));
            }
        }

        private void cbAutoRefresh_Click(object sender, RoutedEventArgs e)
        {
            // Checking starts the timer with its current interval and unchecking stops it; an
            // interval typed while unchecked is only stored.
            if (cbAutoRefresh.IsChecked.GetValueOrDefault())
            {
                AutoRefreshTimer.Start();
            }
            else
            {
                AutoRefreshTimer.Stop();
            }
        }

        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Unlike the timer tick, a failed manual refresh is reported to the user as well
                // as traced.
                Queues.Refresh();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error Refreshing Channel" + System.Environment.NewLine + System.Environment.NewLine + ex.Message,
                    "Error Refreshing Channel", MessageBoxButton.OK, MessageBoxImage.Error);

                Trace.TraceError("frmECommerceManager.btnRefresh_Click: EXCEPTION: " + Exceptions.ToString(ex));
            }
        }
    }
}
