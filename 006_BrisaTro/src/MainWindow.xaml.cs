/*
 * Sets up the shared telemetry client with the user, a new session, the OS and the machine, then
 * records a page view for this window. Next it writes a startup banner with machine and OS details
 * to Log and binds the window to a new PageContainerViewModel. The context values are set before
 * TrackPageView so that the page view carries them. While the window runs, pressing the left
 * button on the bound element drags the window, and the close button closes it. Closing flushes
 * any telemetry still waiting to be sent.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using BrisaTro.Classes;
using BrisaTro.ViewModels;
using BrisaTro.Views;
using Environment = System.Environment;

namespace BrisaTro
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        private readonly PageContainerViewModel PageContainer;
        public MainWindow()
        {
            InitializeComponent();
            #region Telemetry
            App.Telemetry.InstrumentationKey = "YOUR_INSTRUMENTATION_KEY";
            App.Telemetry.Context.User.Id = Environment.UserName;
            // A new GUID is made each time the window is built, so every run reports its own
            // session id.
            App.Telemetry.Context.Session.Id = Guid.NewGuid().ToString();
            App.Telemetry.Context.Device.OperatingSystem = Environment.OSVersion.ToString();
            App.Telemetry.Context.Device.Id = Environment.MachineName;
            App.Telemetry.TrackPageView("MainWindow");
            #endregion
            LogSetupStartup();
            PageContainer = new PageContainerViewModel();

            // XAML bindings in this window resolve against the page container from here on.
            this.DataContext = PageContainer;
        }

        private void UIElement_OnMouseDown(object sender, MouseButtonEventArgs e)
        {
            // WPF's DragMove throws unless the left button is down, so other buttons return early.
            if (e.ChangedButton != MouseButton.Left)
                return;
            this.DragMove();
        }

        private void CloseButton_OnClick(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
        private void LogSetupStartup()
        {
            Log.WriteLine("");
            Log.WriteLine("========================");
            Log.WriteLine("BrisaTro Starting...");
            Log.WriteLine("========================");
            Log.WriteLine(string.Format("Machine Name: {0}", Environment.MachineName));
            Log.WriteLine(string.Format("64 Bit OS: {0}", Environment.Is64BitOperatingSystem ? "Yes" : "No"));
            Log.WriteLine(string.Format("OS Version: {0}", Environment.OSVersion.VersionString));
            Log.WriteLine(string.Format("OS Service Pack: {0}", Environment.OSVersion.ServicePack));
            Log.WriteLine("------------------------");
        }
        

        private void Window_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (App.Telemetry != null)
            {
                App.Telemetry.Flush();
                // The one-second pause gives flushed telemetry time to be sent before the window
                // closes.
                System.Threading.Thread.Sleep(1000);
            }
        }
    }
}
