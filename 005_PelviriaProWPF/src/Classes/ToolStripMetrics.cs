using System;
using System.Windows.Forms;
using Pelviria.Pro.WPF.Annotations;

namespace Pelviria.Pro.WPF.Classes
{
    /// <summary>
    /// Since Telerik RadToolBar doesn't support right aligned controls, we use this class to get the positions of elements...
    /// </summary>
    public class ToolStripMetrics
    {
        /// <summary>
        /// Returns the right position of the element
        /// </summary>
        /// <param name="toolStrip"></param>
        /// <param name="itemName">The name of the element we are looking for</param>
        /// <returns></returns>
        public int GetItemPositionRight(ToolStrip toolStrip, string itemName)
        {
            ValidateParameters(toolStrip, itemName);

            var itemPosition = 0;
            // Adds the widths of visible items in collection order up to and including the named
            // item.
            foreach (ToolStripItem toolStripItem in toolStrip.Items)
            {
                // Hidden items take no space, so they add nothing to the position.
                if (toolStripItem.Visible == false)
                {
                    continue;
                }

                // Example: two visible items 50 wide with margins of 2 and 3 give 55 + 55 = 110
                // when the second is the named one.
                itemPosition += toolStripItem.Width + toolStripItem.Margin.Left + toolStripItem.Margin.Right;
                if (toolStripItem.Name == itemName)
                {
                    break;
                }
            }

            // If no item has the name, this is the total width of all visible items.
            return itemPosition;
        }

        [AssertionMethod]
        private void ValidateParameters(ToolStrip toolStrip, string itemName)
        {
            if (toolStrip == null)
            {
                throw new ArgumentNullException("toolStrip", "toolStrip parameter cannot be null.");
            }

            if (itemName == null)
            {
                throw new ArgumentNullException("itemName", "itemName parameter cannot be null.");
            }

            if (string.IsNullOrEmpty(itemName))
            {
                throw new ArgumentException("itemName parameter cannot be empty string.", "itemName");
            }

            // An empty strip throws here instead of returning zero.
            if (toolStrip.Items.Count == 0)
            {
                throw new ArgumentException("toolStrip cannot be empty.", "toolStrip");
            }
        }
    }
}
