/*
 * Code-behind for a settings window that forwards user actions to an EbaySettingsViewModel bound
 * as its DataContext. The Loaded event sets _initialised, and the category drop-down handler waits
 * for it, so no category change reaches the view model before the window has loaded. OK validates
 * first and awaits Save before closing. The wait cursor is always cleared in finally blocks.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Pelviria.Pro.WPF.ViewModels.ECommerce;
using Telerik.Windows.Controls;
using static System.Windows.Threading.DispatcherPriority;

namespace Pelviria.Pro.WPF.Views.Ecommerce
{
    /// <summary>
    /// Interaction logic for frmEbaySettings.xaml
    /// </summary>
    public partial class frmEbaySettings
    {
        /// <summary>
        /// Set only in Window_Loaded; until then DdlCategory_OnDropDownClosed returns at once.
        /// </summary>
        private bool _initialised;

        public EbaySettingsViewModel ViewModel { get; set; }
        public List<ComboBox> CategoryDropDownLists { get; set; }

        public frmEbaySettings(EbaySettingsViewModel viewModel)
        {
            InitializeComponent();
            ViewModel = viewModel;
            // XAML bindings resolve against DataContext, so it is set to the same view model the
            // handlers call.
            DataContext = ViewModel;
        }

        public frmEbaySettings()
        {
            InitializeComponent();
        }

        private void btnCancel_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        /// <summary>
        /// When Validate returns false the window stays open. If Save throws, finally still
        /// restores the cursor and Close is skipped.
        /// </summary>
        private async void btnOK_Click(object sender, RoutedEventArgs e)
        {
            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                var isValid = ViewModel.Validate();

                if (isValid)
                {
                    await ViewModel.Save();
                    Close();
                }
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        private void BtnRemoveShippingService_OnClick(object sender, RoutedEventArgs e)
        {
            // The cast assumes the clicked button's DataContext is a ShippingOptionViewModel,
            // which it gets from the row it sits in.
            var shippingOption = (EbaySettingsViewModel.ShippingOptionViewModel)((Button)sender).DataContext;
            ViewModel.RemoveShippingOption(shippingOption);
        }

        private async void BtnAddShippingService_OnClick(object sender, RoutedEventArgs e)
        {
            await ViewModel.AddShippingOption();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            _initialised = true;
            // Marks the last category row's value as unchanged once the window has loaded.
            ViewModel.CategoryRows.LastOrDefault().ValueProperty.HasChanges = false;
        }

        private async void DdlCategory_OnDropDownClosed(object sender, EventArgs e)
        {
            if (!_initialised) return;

            var ddlCategory = (ComboBox)sender;

            if (ddlCategory.SelectedValue == null)
            {
                return;
            }

            // SelectedValue is unboxed straight to int and passed to CategoryChanged.
            var itemCode = (int)ddlCategory.SelectedValue;

            try
            {
                Mouse.OverrideCursor = Cursors.Wait;
                await ViewModel.CategoryChanged(itemCode);
            }
            finally
            {
                Mouse.OverrideCursor = null;
            }
        }

        private void RefocusOnValidationError(object sender, ValidationErrorEventArgs e)
        {
            // Focus is queued at Input priority instead of being called here, so it runs after the
            // current validation event has finished.
            if (e.OriginalSource is IInputElement)
                Dispatcher.BeginInvoke(Input, (ThreadStart)delegate {
                    ((IInputElement)e.OriginalSource).Focus();
                });
        }
    }
}
