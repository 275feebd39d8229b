/*
 * Represents one installed server: the registration fields it inherits plus live service and
 * licence statuses bound to the window. Refresh reads the service state through ServerService,
 * then asks the server for its licence status over a named pipe. Every ServerStatus assignment
 * raises PropertyChanged and then calls the callback supplied at construction, so that callback
 * must be non-null.
 */
using Pelviria.Installation;
using Pelviria.ServerManager.IPC;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Threading.Tasks;

namespace Pelviria.ServerManager.ViewModels
{
    public class ServerViewModel : RegistrationData, INotifyPropertyChanged
    {
        private readonly Action<object, string> StatusCallback;
        private string _licenseStatus;
        private string _serverStatus;

        public string LicenseStatus
        {
            get => _licenseStatus;
            set { _licenseStatus = value; OnPropertyChanged("LicenseStatus");  }
        }

        public string ServerStatus
        {
            get => _serverStatus;
            set
            {
                _serverStatus = value;
                OnPropertyChanged("ServerStatus");
                // Called on every assignment, even when the value is unchanged, so the window's
                // buttons are re-evaluated on each refresh tick.
                StatusCallback(this, _serverStatus);
            }
        }

        public string CompanyName { get; set; }
        public string CompanyDescription { get; set; }

        public ServerViewModel(Action<object, string> statusCallback)
        {
            StatusCallback = statusCallback;
        }

        public async Task Refresh()
        {
            RefreshServiceStatus();
            await RefreshLicenseStatus();
        }

        private void RefreshServiceStatus()
        {
            Trace.TraceInformation("ServerViewModel.RefreshServiceStatus()");

            var service = new ServerService(CompanyName, CompanyDescription);

            Trace.TraceInformation("ServerViewModel.RefreshServiceStatus() - Getting server status");
            ServerStatus = service.ServiceStatus();
        }

        private async Task RefreshLicenseStatus()
        {
            // Reset first so the row shows "Unknown" while the pipe query runs; the query itself
            // returns "Unknown" when the connection fails or times out.
            LicenseStatus = "Unknown";

            var namedPipes = new ClientNamedPipes(CompanyName, CompanyDescription);
            LicenseStatus = await namedPipes.GetServerLicenseStatus();
        }

        public void Stop()
        {
            new ServerService(CompanyName, CompanyDescription).StopServer();
        }

        public void Start()
        {
            new ServerService(CompanyName, CompanyDescription).StartServer();
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
