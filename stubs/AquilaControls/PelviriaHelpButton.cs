// The maker's AquilaControls library (AquilaControls.PelviriaHelpButton), not in this repository; written from its
// callers: a small picture that opens its help page in the browser when clicked.
using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace AquilaControls
{
    public class PelviriaHelpButton : PictureBox
    {
        public PelviriaHelpButton()
        {
            Cursor = Cursors.Hand;
        }

        /// <summary>The help page opened on a click.</summary>
        public string HelpTopicUrl { get; set; }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            LaunchHelp(HelpTopicUrl);
        }

        /// <summary>Opens the help page in the default browser; a button with no page does nothing.</summary>
        public static void LaunchHelp(string url)
        {
            if (string.IsNullOrEmpty(url)) return;
            Process.Start(url);
        }
    }
}
