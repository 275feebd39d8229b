/*
 * Restores a Windows Forms window's saved location, size and state, then moves it back onto the
 * virtual screen (the bounding rectangle of all monitors) when it lies wholly past an edge.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Pelviria.WPF.Framework.Views
{
    public class WinFormsWindowSizer
    {
        public void Restore(Form window, Size size, Point location, FormWindowState state)
        {
            window.Location = location;
            window.Size = size;
            window.WindowState = state;

            EnsureVisible(window);            
        }

        /// <summary>
        /// A partly visible window is left alone. For example, with the virtual screen spanning 0
        /// to 3840, an 800-wide window at Left 4000 gets Left 3040. The vertical edges are handled
        /// the same way.
        /// </summary>
        private void EnsureVisible(Form window)
        {
            if (window.Right <= SystemInformation.VirtualScreen.Left)
            {
                window.Left = SystemInformation.VirtualScreen.Left;
            }

            if (window.Left >= SystemInformation.VirtualScreen.Right)
            {
                window.Left = SystemInformation.VirtualScreen.Right - window.Width;
            }

            if (window.Top >= SystemInformation.VirtualScreen.Bottom)
            {
                window.Top = SystemInformation.VirtualScreen.Bottom - window.Height;
            }

            if (window.Bottom <= SystemInformation.VirtualScreen.Top)
            {
                window.Top = SystemInformation.VirtualScreen.Top;
            }
        }
    }
}
