// The maker's AquilaControls library (AquilaControls.ButtonEx), not in this repository; written from its callers.
// Its callers set only the usual Button properties (picture over caption, colours, DialogResult) and handle Click.
using System.Windows.Forms;

namespace AquilaControls
{
    public class ButtonEx : Button
    {
    }
}
