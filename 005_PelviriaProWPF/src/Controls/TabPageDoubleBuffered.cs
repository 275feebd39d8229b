/*
 * Windows Forms tab page that turns on double buffering when it is constructed.
 */
using System.Windows.Forms;

namespace Pelviria.Pro.WPF.Controls
{
    public class TabPageDoubleBuffered : TabPage
    {
        public TabPageDoubleBuffered()
        {
            DoubleBuffered = true;
        }
    }
}
