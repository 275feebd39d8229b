/*
 * Lists assemblies from the IProductsDynamic service resolved from the Unity container, holding
 * them in an ObservableCollection that the window's XAML binds to through the window itself as
 * DataContext. The collection is filled when the window is constructed and refilled by the button.
 */
using System.Collections.ObjectModel;
using System.Windows;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using Unity;

namespace Pelviria.Pro.WPF.Views.Debugging
{
    public partial class AssemblyViewer : Window
    {
        public System.Collections.ObjectModel.ObservableCollection<Assembly> Assemblies { get; set; }

        public AssemblyViewer()
        {
            InitializeComponent();

            DataContext = this;

            var dynamicDataSource = IoC.Container.Resolve<IProductsDynamic>();

            // The collection instance is created once here; the refresh handler only clears and
            // refills it.
            Assemblies = new ObservableCollection<Assembly>(dynamicDataSource.GetAssemblies());
        }

        private void Button_Click(object sender, RoutedEventArgs e)
        {
            var dynamicDataSource = IoC.Container.Resolve<IProductsDynamic>();

            // Each refresh edits the existing collection so the bound grid sees the changes.
            Assemblies.Clear();
            // If GetAssemblies throws, the collection has already been cleared and stays empty or
            // partly filled.
            foreach (var assembly in dynamicDataSource.GetAssemblies())
                Assemblies.Add(assembly);
        }
    }
}
