/*
 * Shows the About window and fills its version text from this assembly's version number.
 */
using System.Windows;

namespace Pelviria.Pro.WPF.Views.About
{
    public partial class AboutView : Window
    {
        public AboutView()
        {
            InitializeComponent();
            txtVersion.Text = "Version " + typeof(AboutView).Assembly.GetName().Version;
        }
    }
}
