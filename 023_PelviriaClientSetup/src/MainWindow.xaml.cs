/*
 * Hosts the setup wizard window. The constructor loads the markup and writes a banner with machine
 * and OS details to the setup log. It then creates the page container view model and binds it as
 * the data context the page views draw on. The window can be dragged with the left mouse button
 * and is closed by its close button.
 */
using System;
using System.Windows;
using Pelviria.ClientSetup.Classes;
using System.Windows.Input;
using Pelviria.ClientSetup.ViewModels;
using Environment = System.Environment;

namespace Pelviria.ClientSetup
{
    // Interaction logic for MainWindow.xaml
    public partial class MainWindow
    {
        /// <summary>
        /// One container shared by every page, assigned once in the constructor.
        /// </summary>
        private readonly PageContainerViewModel PageContainer;

        public MainWindow()
        {
            InitializeComponent();

            // Runs before the page container exists, so the banner is the first thing this window
            // writes to the log.
            LogSetupStartup();

            PageContainer = new PageContainerViewModel();
            DataContext = PageContainer;
        }

        private void UIElement_OnMouseDown(object sender, MouseButtonEventArgs e)
        {
            // DragMove throws unless the left button is pressed, so other buttons return early.
            if (e.ChangedButton != MouseButton.Left)
                return;

            DragMove();
        }

        private void CloseButton_OnClick(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void LogSetupStartup()
        {
            // The blank line sets this run's banner apart from any earlier log text.
            Log.WriteLine("");
            Log.WriteLine(@"============================");
            Log.WriteLine(@"Pelviria Pro Setup Starting...");
            Log.WriteLine(@"============================");

            // Log environment
            Log.WriteLine(@"Machine Name: " + Environment.MachineName);
            Log.WriteLine(@"64 Bit OS: " + (Environment.Is64BitOperatingSystem ? @"Yes" : @"No"));
            Log.WriteLine(@"OS Version: " + Environment.OSVersion.VersionString);
            Log.WriteLine(@"OS Service Pack: " + Environment.OSVersion.ServicePack);
            Log.WriteLine(@"----------------------------");
        }
    }
}
