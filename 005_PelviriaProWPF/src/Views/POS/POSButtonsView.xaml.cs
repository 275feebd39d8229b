using Pelviria.Pro.WPF.ViewModels.POS;
using System.Windows;
using System.Windows.Input;

namespace Pelviria.Pro.WPF.Views.POS
{
    public partial class POSButtonsView
    {
        public POSButtonsView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The parameterless constructor leaves PublicViewModel null; only this one sets it.
        /// </summary>
        public POSButtonsView(PosButtonsViewModel viewModel)
        {
            InitializeComponent();
            PublicViewModel = viewModel;
            DataContext = viewModel;
        }

        /// <summary>
        /// Exposes the view model through its public interface only.
        /// </summary>
        public readonly IPosButtonsPublicViewModel PublicViewModel;

        /// <summary>
        /// The sender will be the control that has keyboard focus on and has invoked the event
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public delegate void OnKeyUpHandler(object sender, KeyEventArgs e);

        /// <summary>
        /// Lets a host react to key releases inside this control, with sender being the focused
        /// control that raised them.
        /// </summary>
        public event OnKeyUpHandler OnKeyUpEvent;

        private void UserControl_KeyUp(object sender, KeyEventArgs e)
        {
            OnKeyUpEvent?.Invoke(sender, e);
        }
    }
}
