/*
 * Starts the WPF application. Main runs on an STA thread, creates the App, points StartupUri at
 * the main window's XAML through InitializeComponent, and Run then blocks in the message loop
 * until the application exits.
 */
using System;
using System.Diagnostics;
using Binding = System.Windows.Data.Binding;

namespace Pelviria.ServerManager
{
    public class App : System.Windows.Application
    {
        [DebuggerNonUserCode]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            StartupUri = new System.Uri("MainWindow.xaml", UriKind.Relative);
        }


        /// <summary>
        /// Application Entry Point.
        /// </summary>
        [System.STAThreadAttribute()]
        [DebuggerNonUserCode]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public static void Main() {
            var app = new App();
            app.InitializeComponent();
            app.Run();
        }
    }
}
