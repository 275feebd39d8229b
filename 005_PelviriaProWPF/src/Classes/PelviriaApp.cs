using System;
using System.Windows;

namespace Pelviria.Pro.WPF.Classes
{
    public static class PelviriaApp
    {
        public static void LoadApplicationResources()
        {
            // Only when no WPF Application exists yet, so an existing application's resources are
            // never merged a second time.
            if (Application.Current == null)
            {
                // Keep the next line - 'Application' creates a singleton so even though we don't use the variable it still does something
                // ReSharper disable once ObjectCreationAsStatement
                new Application();

                // Application.Current is set by the constructor above, so this line depends on
                // that object having been created first.
                Application.Current.Resources.MergedDictionaries.Add(Application.LoadComponent(new Uri("Pelviria.Pro.WPF;component/Themes/Generic.xaml", UriKind.Relative)) as ResourceDictionary);
            }
        }
    }
}
