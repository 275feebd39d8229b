/*
 * Builds the list of installed servers from the registrations and keeps their statuses current by
 * refreshing each one once a second on the UI thread. The status callback passed in is handed to
 * every ServerViewModel, so each ServerStatus assignment during a refresh reaches the window's
 * button logic. The list is filled before the timer starts, and ticks do nothing while the main
 * window is minimized.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Threading;
using Pelviria.Installation;

namespace Pelviria.ServerManager.ViewModels
{
    public class ServerManagerViewModel
    {
        private DispatcherTimer Timer;
        private readonly Action<object, string> StatusCallback;

        public List<ServerViewModel> Servers { get; set; }

        public ServerManagerViewModel(Action<object, string> statusCallback)
        {
            Trace.TraceInformation("ServerManagerViewModel()");

            StatusCallback = statusCallback;

            InitialiseTimer();
            // Not awaited, but PopulateServerList contains no await, so it runs to completion and
            // Servers is filled before Timer.Start.
            PopulateServerList();

            Timer.Start();
        }

        /// <summary>
        /// Only registrations of the RenvaTra product type become rows. Each one starts as
        /// "Unknown" for both statuses until the first tick refreshes it, and setting ServerStatus
        /// here already invokes the callback.
        /// </summary>
        private async Task PopulateServerList()
        {
            Servers = new List<ServerViewModel>();

            var regs = new Registrations(false);
            foreach (var reg in regs.GetRegistrations())
            {
                if (reg.ProductType == RegistrationData.ProductTypes.RenvaTra)
                {
                    var server = new ServerViewModel(StatusCallback);
                    server.LicenseStatus = "Unknown";
                    server.ServerStatus = "Unknown";
                    server.Path = reg.Path;
                    server.Version = reg.Version;
                    server.CompanyName = regs.GetServerCompanyNameByPath(reg.Path);
                    server.CompanyDescription = regs.GetServerCompanyDescriptionByPath(reg.Path);
                    Servers.Add(server);
                }
            }
        }

        private void InitialiseTimer()
        {
            Trace.TraceInformation("ServerManagerViewModel.InitialiseTimer()");
            Timer = new DispatcherTimer();
            Timer.Tick += DispatcherTimerOnTick;
            Timer.Interval = new TimeSpan(0, 0, 1);
        }

        /// <summary>
        /// Servers are refreshed one after another, each awaiting its licence query, so one tick
        /// can outlast the one-second interval when several servers are slow to answer.
        /// </summary>
        private async void DispatcherTimerOnTick(object sender, EventArgs eventArgs)
        {
            try
            {
                if (Application.Current.MainWindow.WindowState != WindowState.Minimized)
                {
                    // The timer is paused while the awaited refreshes run so ticks don't overlap;
                    // it turns back on once the refreshes have finished, whether or not they succeeded.
                    Timer.IsEnabled = false;

                    if (Servers == null)
                        return;

                    foreach (var server in Servers)
                    {
                        await server.Refresh();
                    }

                    Timer.IsEnabled = true;
                }
            }
            catch (Exception ex)
            {
                // An exception after the timer was paused is traced; the timer is re-enabled below.
                Trace.TraceError($"ServerManagerViewModel.DispatcherTimerOnTick() - {ex}");
            }
            finally
            {
                Timer.IsEnabled = true;
            }
        }
    }
}
