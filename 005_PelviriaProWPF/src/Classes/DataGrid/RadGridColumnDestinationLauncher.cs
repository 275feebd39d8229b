/*
 * Takes a column id from a grid, finds that column's definition and opens the view the definition
 * points to for one row's key. Product views are created through the view factory and shown
 * directly. Orders, suppliers, customers and purchases are instead posted as named notifications
 * on the message bus, with the key as payload. Nothing happens when the column is unknown or has
 * no destination.
 */
using System.Collections.Generic;
using System.Linq;
using IXTETOR.DAL;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;

namespace Pelviria.Pro.WPF.Classes.DataGrid
{
    public class RadGridColumnDestinationLauncher : IRadGridColumnDestinationLauncher
    {
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;

        public RadGridColumnDestinationLauncher(IViewFactory viewFactory, IMessageBus messageBus)
        {
            _viewFactory = viewFactory;
            _messageBus = messageBus;
        }

        public void LaunchDestination(int columnId, int? primaryKey, List<ListViewColumnData> columnDefinitions)
        {
            // The first definition with a matching id wins; duplicates after it are ignored.
            var columnDefinition = columnDefinitions.FirstOrDefault(x => x.ColumnId == columnId);

            if (columnDefinition == null)
                return;

            if (!columnDefinition.DestinationViewId.HasValue)
                return;

            // Destination ids that match none of the five cases below are silently ignored.
            switch ((Pelviria.Shared.View.Views)columnDefinition.DestinationViewId.Value)
            {
                case Pelviria.Shared.View.Views.ProductView:

                    // Casting the nullable key needs a value here, while the message bus cases
                    // pass the key on as it is, null included.
                    var product = _viewFactory.CreateProductEditorView((int)primaryKey);

                    product.Show();
                    break;

                case Pelviria.Shared.View.Views.OrderView:

                    // The view that acts on this notification is not opened here; the name string
                    // has to match whatever listens for it.
                    _messageBus.PostNotification("ViewLaunchOrderDetailsMessage", primaryKey);

                    break;

                case Pelviria.Shared.View.Views.SupplierView:

                    _messageBus.PostNotification("ViewLaunchSupplierDetailsMessage", primaryKey);

                    break;

                case Pelviria.Shared.View.Views.CustomerView:

                    _messageBus.PostNotification("ViewLaunchCustomerDetailsMessage", primaryKey);

                    break;

                case Pelviria.Shared.View.Views.PurchaseView:

                    _messageBus.PostNotification("ViewLaunchPurchaseDetailsMessage", primaryKey);

                    break;
            }
        }
    }
}
