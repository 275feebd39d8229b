// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.dll): LocalizationManager, the source of the controls'
// display strings; a caller replaces Manager with a subclass to override some of them.
using System.Windows;
using System.Windows.Controls;

namespace Telerik.Windows.Controls
{
    public class LocalizationManager
    {
        private static LocalizationManager _manager = new LocalizationManager();

        public static readonly DependencyProperty ResourceKeyProperty = DependencyProperty.RegisterAttached(
            "ResourceKey", typeof(string), typeof(LocalizationManager), new PropertyMetadata(null, OnResourceKeyChanged));

        public static LocalizationManager Manager
        {
            get => _manager;
            set => _manager = value ?? new LocalizationManager();
        }

        public static string GetResourceKey(DependencyObject element) => (string)element.GetValue(ResourceKeyProperty);

        public static void SetResourceKey(DependencyObject element, string value) => element.SetValue(ResourceKeyProperty, value);

        /// <summary>The text for a key: the override when there is one, else the key's last part (ImageEditor_Crop gives Crop).</summary>
        public virtual string GetString(string key)
        {
            var text = GetStringOverride(key);
            if (text != null || key == null)
                return text;
            return key.Substring(key.LastIndexOf('_') + 1);
        }

        /// <summary>Null means no override.</summary>
        public virtual string GetStringOverride(string key)
        {
            return null;
        }

        private static void OnResourceKeyChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var text = Manager.GetString((string)e.NewValue);
            switch (d)
            {
                case HeaderedContentControl headered when headered.Header == null:
                    headered.Header = text;
                    break;
                case ContentControl content when content.Content == null:
                    content.Content = text;
                    break;
                case TextBlock textBlock:
                    textBlock.Text = text;
                    break;
            }
        }
    }
}
