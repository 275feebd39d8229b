/*
 * Shows the assembly component list from the IProductsDynamic service resolved from the Unity
 * container. The list is loaded in the constructor and reloaded by the button, and the window is
 * its own DataContext so the XAML binds to AssemblyComponents.
 */
using System.Collections.Generic;
using System.Windows;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using Unity;

namespace Pelviria.Pro.WPF.Views.Debugging
{
    public partial class AssemblyComponentsViewer : Window
    {
        public List<AssembliesComponent> AssemblyComponents { get; set; }

        public AssemblyComponentsViewer()
        {
            InitializeComponent();

            DataContext = this;

            var dynamicDataSource = IoC.Container.Resolve<IProductsDynamic>();

            AssemblyComponents = dynamicDataSource.GetAssembliesComponents();
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            var dynamicDataSource = IoC.Container.Resolve<IProductsDynamic>();

            AssemblyComponents = dynamicDataSource.GetAssembliesComponents();

            // AssemblyComponents raises no change notification, so clearing and resetting
            // DataContext makes every binding read the new list again.
            DataContext = null;
            DataContext = this;
        }
    }
}
