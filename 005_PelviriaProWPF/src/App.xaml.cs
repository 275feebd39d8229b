/*
 * Application startup handler that makes the UI culture follow the current formatting culture.
 */
#region

using System.Resources;
using System.Windows;
using System.Windows.Threading;
using Unity;
using System.Threading;

#endregion

namespace Pelviria.Pro.WPF
{
    public partial class App : Application
    {
        private void Application_Startup(object sender, StartupEventArgs e)
        {
            // Resource lookups follow CurrentUICulture, so copying CurrentCulture here makes
            // localized text match the culture used for number and date formatting.
            Thread.CurrentThread.CurrentUICulture = Thread.CurrentThread.CurrentCulture;
        }
    }
}
