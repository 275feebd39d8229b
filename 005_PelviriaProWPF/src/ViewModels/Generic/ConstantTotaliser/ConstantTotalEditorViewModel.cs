/*
 * Moves an amount from one constant-total item to another. The constructor loads the items from
 * the list builder through the adapter, preselects the 'to' item by id and sets the titles.
 * Choosing a 'from' item, or changing the 'to' item once a 'from' item exists, recomputes Amount
 * as the smaller of the from item's Amount and the to item's Difference. ManualValidation requires
 * both selections and each item's guard to pass, and the save then has the adapter shift Amount
 * between the two items and commit through the builder.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser
{
    public class ConstantTotalEditorViewModel : ViewModelBase
    {
        private readonly IConstantTotalEditorViewModelDataAdapter<ConstantTotalEditorViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private List<IConstantTotalItem> _items;
        private IConstantTotalItem _selectedFromItem;
        private IConstantTotalItem _selectedToItem;
        private int _amount;

        public ConstantTotalEditorViewModel(IGenericConstantTotalItemListBuilder constantTotalItemListBuilder, string title, string headerText, int selectedToItemId,
            IConstantTotalEditorViewModelDataAdapter<ConstantTotalEditorViewModel> viewModelDataAdapter, IViewFactory viewFactory, IMessageBus messageBus,
            IUserNotification userNotification, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;
            ConstantTotalItemListBuilder = constantTotalItemListBuilder;
            // Items must be loaded before the 'to' item can be looked up. An id with no matching
            // item leaves SelectedToItem null.
            LoadDataFromModel();
            SelectedToItem = Items.FirstOrDefault(x => x.Id == selectedToItemId);
            WindowTitle = title;
            Title = title;
            HeaderText = headerText;
        }

        public ConstantTotalEditorViewModel()
        {

        }

        public IGenericConstantTotalItemListBuilder ConstantTotalItemListBuilder { get; }

        public string Title { get; set; }
        public string HeaderText { get; set; }

        public List<IConstantTotalItem> Items
        {
            get { return _items; }
            set
            {
                // List<T> does not override Equals, so this is a reference check: assigning the
                // same list instance raises no notification even if its contents changed.
                if (Equals(value, _items)) return;
                _items = value;
                OnPropertyChanged("Items");
            }
        }

        public IConstantTotalItem SelectedFromItem
        {
            get { return _selectedFromItem; }
            set
            {
                if (Equals(value, _selectedFromItem)) return;
                _selectedFromItem = value;
                OnPropertyChanged("SelectedFromItem");
                // Takes the smaller of what the source holds and what the target can still take. A
                // from Amount of 30 and a to Difference of 12 give 12, and a from Amount of 5
                // gives 5. A missing 'to' item counts as a Difference of 0, so Amount becomes 0
                // for any non-negative source.
                Amount = (SelectedFromItem?.Amount ?? 0) < (SelectedToItem?.Difference ?? 0)
                    ? SelectedFromItem?.Amount ?? 0
                    : SelectedToItem?.Difference ?? 0;
            }
        }

        public IConstantTotalItem SelectedToItem
        {
            get { return _selectedToItem; }
            set
            {
                if (Equals(value, _selectedToItem)) return;
                _selectedToItem = value;
                OnPropertyChanged("SelectedToItem");
                
                // Without a 'from' item Amount is left unchanged, so preselecting the 'to' item in
                // the constructor does not touch it.
                if (SelectedFromItem != null)
                {
                    Amount = (SelectedFromItem?.Amount ?? 0) < (SelectedToItem?.Difference ?? 0)
                        ? SelectedFromItem?.Amount ?? 0
                        : SelectedToItem?.Difference ?? 0;
                }
            }
        }

        public int Amount
        {
            get { return _amount; }
            set
            {
                if (value == _amount) return;
                _amount = value;
                OnPropertyChanged("Amount");
            }
        }
        
        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        /// <summary>
        /// The adapter changes the items' Amount on a thread-pool thread, so the items raise their
        /// change notifications on that thread.
        /// </summary>
        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        public override bool ManualValidation()
        {
            // The null checks come first so the guard calls below never see a missing item.
            if (SelectedFromItem == null)
            {
                UserNotification.PresentInformationMessageToUser("From Not Selected", "No 'From' item has been selected");
                return false;
            }

            if (SelectedToItem == null)
            {
                UserNotification.PresentInformationMessageToUser("To Not Selected", "No 'To' item has been selected");
                return false;
            }
            
            // The 'from' guard runs first, and the 'to' guard is skipped once the 'from' guard
            // fails.
            return SelectedFromItem.Guard.AllConditionsMet(this) && SelectedToItem.Guard.AllConditionsMet(this);
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "Window Title Goes Here";
        }

        public override Task LoadDataFromModelAsync()
        {
            throw new System.NotImplementedException();
        }

    }
}
