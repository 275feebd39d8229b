using System.Windows;
using Microsoft.ApplicationInsights;

namespace BrisaTro
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application
    {
        /// <summary>
        /// Single shared client; MainWindow sets its key and context, and Window_Closing flushes
        /// it.
        /// </summary>
        public static TelemetryClient Telemetry = new TelemetryClient();
    }
}
