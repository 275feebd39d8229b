/*
 * Shows a modal quantity dialog, created with maxQty through the view factory, and returns the
 * quantity the user confirmed.
 */
using Pelviria.Pro.WPF.Views.Generic.QtyPrompter;
using Pelviria.Pro.WPF.Views.ViewFactory;

namespace Pelviria.Pro.WPF.Classes.Generic
{
    public class QtyPrompter : IQtyPrompter
    {
        private readonly IViewFactory _viewFactory;

        public QtyPrompter(IViewFactory viewFactory)
        {
            _viewFactory = viewFactory;
        }

        public int GetQtyFromUser(int maxQty)
        {
            var qtyPrompter = _viewFactory.CreateQtyPrompterView(maxQty);

            bool userHitOKButton = qtyPrompter.ShowDialog() == true;

            if (userHitOKButton)
            {
                // The quantity is read from the view's DataContext, which must be a
                // QtyPrompterViewModel for this cast.
                return ((QtyPrompterViewModel)qtyPrompter.DataContext).Qty;
            }

            // Cancelling or closing the window gives 0, the same value as an entered 0.
            return 0;
        }
    }
}
