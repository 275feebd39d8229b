/*
 * Base class for stock control actions, holding the two-step protocol they follow. TestForChange
 * records the line and finds the matching line in the supplied collection by Id, storing it as
 * TestOrderDetail. It copies the display fields, enables the action, and delegates to
 * TestForChangeSpecific, which sets HasChanges and the descriptions. ApplyChange then writes the
 * proposed values to OrderDetail. Enabled raises both PropertyChanged and OnEnabledChanged when
 * its value changes.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using static Pelviria.Shared.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public abstract class GenericStockControlAction : IStockControlAction, INotifyPropertyChanged
    {
        private bool _enabled;

        public event EventHandler OnEnabledChanged;

        public IOrderDetail OrderDetail { get; set; }

        public int Sku { get; set; }
        public string ProductDescription { get; set; }
        public string Comments { get; set; }
        public string DescriptionOfChange { get; set; }
        public string DescriptionOfAction { get; set; }
        public StockControlSeverity Severity { get; set; }
        public StockControlCategory Category { get; set; }
        public bool HasChanges { get; set; }
        public bool IsMandatory { get; set; }

        public int Priority { get; set; } //Lower = higher priority.
        public bool IsTopDownProcess { get; set; } //Top down process vs bottom up process.
        /// <summary>
        /// Set by TestForChange before TestForChangeSpecific runs; null until then.
        /// </summary>
        protected IOrderDetail TestOrderDetail { get; set; }

        public bool Enabled
        {
            get => _enabled;
            set
            {
                // Setting the same value raises neither event.
                if (value == _enabled) return;
                _enabled = value;
                OnPropertyChanged(nameof(Enabled));
                OnEnabledChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        protected abstract void TestForChangeSpecific(IOrderDetail orderDetail,
            ObservableCollection<IOrderDetail> orderDetails);

        public void TestForChange(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            Tracer.Log($"Sku: {Sku} - {ProductDescription}", GetType().Name);

            OrderDetail = orderDetail;
            // Several subclasses read quantities from this matching entry rather than from the
            // passed line itself.
            TestOrderDetail = orderDetails.FirstOrDefault(x => x.Id == orderDetail.Id);

            // A line whose Id is absent from the collection stops the test with a
            // NullReferenceException.
            if (TestOrderDetail == null)
            {
                throw new NullReferenceException("orderDetail not found in orderDetails");
            }

            Sku = orderDetail.Sku;
            ProductDescription = orderDetail.Description;
            Comments = orderDetail.Comments;
            Enabled = true; //By default.

            TestForChangeSpecific(orderDetail, orderDetails); //changes HasChanges as well.

            if (!HasChanges)
            {
                Tracer.Log("Nothing to do.", GetType().Name);
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }


        //Helper method.
        protected int GetAmountSubtracted(int target, int amountToSubtract)
        {
            // Returns how much of amountToSubtract fits within target: target 5 with subtract 2
            // gives 2, and subtract 8 gives 5, because the remainder is floored at zero.
            var result = target - amountToSubtract;
            var newResult = Math.Max(0, result);
            return target - newResult;
        }

        public abstract void ApplyChange();
    }

  
}
