/*
 * Code-behind for the product info panel: on load it may show a one-time callout pointing at the
 * edit button, hooks the view model's Disposing event and runs the view model's load command. When
 * the view model disposes, the handler disposes the embedded WebBrowser and unhooks itself. The
 * view model comes only from DataContext, which must be a ProductInfoViewModel before Loaded
 * fires.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using Pelviria.Pro.WPF.Classes.Callouts;
using Pelviria.Pro.WPF.ViewModels.Products.Info;

namespace Pelviria.Pro.WPF.Views.Products
{
    /// <summary>
    ///     Interaction logic for ProductInfoView.xaml
    /// </summary>
    public partial class ProductInfoView : UserControl
    {
        private const string EditInfoCalloutId = "ProductInfoView.EditInfoButton";

        public ProductInfoView()
        {
            InitializeComponent();
        }

        private void ViewModelOnDisposing(object sender, EventArgs e)
        {
            WebBrowser.Dispose();

            GetViewModel().Disposing -= ViewModelOnDisposing;
        }

        public bool EditInfoButtonCalloutShown { get; set; }


        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            ShowEditInfoButtonCallout();

            // Removing before adding stops repeated Loaded events from stacking handlers, each of
            // which would dispose the browser again.
            GetViewModel().Disposing -= ViewModelOnDisposing;
            GetViewModel().Disposing += ViewModelOnDisposing;
            GetViewModel().UserControlLoadedCommand.Execute(null);
        }

        private ProductInfoViewModel GetViewModel()
        {
            return (ProductInfoViewModel) DataContext;
        }


        private void ShowEditInfoButtonCallout()
        {
            if (EditInfoButtonCalloutShown)
            {
                return;
            }

            if (((ProductInfoViewModel) DataContext).User.IsDialogueIgnored(EditInfoCalloutId))
            {
                return;
            }

            EditInfoButtonCalloutShown = true;
            var callout = new GenericCallout();
            callout.ShowGeneric(this, EditInfoButton, "Click here to add or edit product images and HTML description...", EditInfoCalloutId, 260, 105, true);
        }
    }
}
