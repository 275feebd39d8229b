/*
 * Moves quantities between a reducer view model and its state collection. Loading builds a fresh
 * ObservableCollection of GenericState copies of the active states and subscribes the view model's
 * change handler to each copy. Saving matches each copy to an active state by TypeId and writes
 * the copy's quantity back. The other load entry points delegate to the same load.
 */
using System.Collections.ObjectModel;
using System.Linq;
using Pelviria.Pro.WPF.Classes.Generic;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.StateQtyReducer
{
    public class StateQtyReducerViewModelDataAdapter : IStateQtyReducerViewModelDataAdapter<StateQtyReducerViewModel>, IViewModelDataAdapter<StateQtyReducerViewModel>
    {
        public void LoadDataFromModel(StateQtyReducerViewModel viewModel)
        {
            viewModel.StateQtys = new ObservableCollection<IState>();
            foreach (var stateQty in viewModel.StateQtyCollection.GetActiveStates()) // Wasteful copying by value but does detach UI from internal view model.
            {
                // The initializer's Qty assignment goes through the setter, so each copy's
                // QtyDelta also starts at the copied quantity. For example, a copy with Qty 4 has
                // QtyDelta 4.
                var state = new GenericState() { Qty = stateQty.Qty, Name = stateQty.Name, TypeId = stateQty.TypeId};
                viewModel.StateQtys.Add(state);
                // Subscribed after the quantity is set, so building the copy does not trigger a
                // recalculation.
                state.OnQtyChanged += viewModel.StateOnOnQtyChanged;
            }
        }

        public void SaveDataToModel(StateQtyReducerViewModel viewModel)
        {
            foreach (var viewModelStateQty in viewModel.StateQtys)
            {
                // A new active-state list is built for each copy, and each copy must match an
                // active state's TypeId. Setting Qty on the real state updates its QtyDelta and
                // raises its OnQtyChanged.
                viewModel.StateQtyCollection.GetActiveStates().FirstOrDefault(x => x.TypeId == viewModelStateQty.TypeId).Qty = viewModelStateQty.Qty;
            }
        }
        

        public void LoadDataFromModel(StateQtyReducerViewModel viewModel, System.Threading.CancellationToken cancellationToken)
        {
            LoadDataFromModel(viewModel);
        }

        /// <summary>
        /// The reducer has no lookup data to load.
        /// </summary>
        public void LoadLookupData(StateQtyReducerViewModel viewModel)
        {
        }

        public void LoadRecordData(StateQtyReducerViewModel viewModel)
        {
            LoadDataFromModel(viewModel);
        }

    }
}
