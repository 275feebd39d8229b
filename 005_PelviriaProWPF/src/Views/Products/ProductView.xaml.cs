/*
 * A product editing window whose size and position are restored from IUserSettings on construction
 * and saved back when it closes. After child controls load, it removes minimising on a modal
 * thread and focuses the details tab's default control. On close, it deregisters itself from the
 * view factory under the product's SKU. Switching tabs points the help link at the selected view
 * model's help URL. While the thread is modal, a minimised state is reset to normal.
 */
using System;
using System.Windows;
using System.Windows.Interop;
using Pelviria.Pro.WPF.ViewModels.Products;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.User;
using Unity;
using Telerik.Windows.Controls;
using static Pelviria.Pro.WPF.IoC;
using Helpers = IXTETOR.Helpers;

namespace Pelviria.Pro.WPF.Views.Products;

public partial class ProductView
{
    private readonly ProductViewModel _viewModel;
    private readonly IUserSettings _userSettings;

    public ProductView()
    {
        InitializeComponent();
    }

    public ProductView(ProductViewModel viewModel, IUserSettings userSettings)
    {
        InitializeComponent();
        _viewModel = viewModel;
        _userSettings = userSettings;
        DataContext = viewModel;
        LoadUserSettings();
        // Queuing at Loaded priority delays these steps until the window's child controls have
        // loaded, so the default control exists when focused.
        Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Loaded,
            new Action(DoThingsAfterAllChildControlsLoaded));
    }
    
    private void LoadUserSettings()
    {
        Width = _userSettings.ProductViewWidth;
        Height = _userSettings.ProductViewHeight;
        Left = _userSettings.ProductViewLeft;
        Top = _userSettings.ProductViewTop;
        //If position defined in the settings is off-screen, then set the top left corner to 0,0 (i.e. Top/Left of the screen)
        if (Left > Helpers.CurrentScreen(this).Bounds.Right ||
            Top > Helpers.CurrentScreen(this).Bounds.Bottom ||
            Top + Height < Helpers.CurrentScreen(this).Bounds.Top ||
            Left + Width < Helpers.CurrentScreen((Window)this).Bounds.Left)
        {
            Left = 0;
            Top = 0;
        }
    }

    private void Window_Closed(object sender, EventArgs e)
    {
        // The casts truncate, so a width of 812.6 is saved as 812.
        _userSettings.ProductViewWidth = (int)Width;
        _userSettings.ProductViewHeight = (int)Height;
        _userSettings.ProductViewLeft = (int)Left;
        _userSettings.ProductViewTop = (int)Top;
        // The SKU string is the key the window is deregistered under, matching the key of its
        // single-instance registration.
        Container.Resolve<IViewFactory>().DeregisterSingleInstanceView(this,
            _viewModel.Product.SKU.ToString()); //important
    }

    private void RadTabControl_SelectionChanged(object sender, RadSelectionChangedEventArgs e)
    {
        // Expects the selected tab's content to be a ContentControl whose Content is a
        // ViewModelBase; other content makes the cast throw.
        var viewModel = (Pelviria.WPF.Framework.ViewModels.ViewModelBase)((System.Windows.Controls.ContentControl)RadTabControl.SelectedContent).Content;
        HelpLink.NavigateUri = new Uri(viewModel.HelpButtonUrl);
    }
    
    private void DoThingsAfterAllChildControlsLoaded()
    {
        RemoveMinimiseButtonIfModal();
        FocusDefaultControl();
    }

    private void FocusDefaultControl() => ((ProductViewModel)DataContext).ProductDetailsViewModel.FocusDefaultControl();
    
    /// <summary>
    /// Safety check. If thread is modal, don't allow minimise.
    /// </summary>
    private void RemoveMinimiseButtonIfModal()
    {
        // The ToolWindow style has no minimise button, so a modal window cannot be minimised from
        // its title bar.
        if (ComponentDispatcher.IsThreadModal) WindowStyle = WindowStyle.ToolWindow;
    }
    
    /// <summary>
    /// Safety check. If window is modal, don't allow minimise.
    /// </summary>
    private void Window_StateChanged(object sender, EventArgs e)
    {
        if (WindowState == WindowState.Minimized && ComponentDispatcher.IsThreadModal)
            WindowState = WindowState.Normal;
    }
}
