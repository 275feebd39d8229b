/*
 * Adds a bindable Html attached property to the WPF WebBrowser; whenever the value changes, the
 * browser is navigated to that string as its page.
 */
using System.Windows;
using System.Windows.Controls;

namespace Pelviria.Pro.WPF.Classes.WebBrowser
{
    public class BrowserBehavior
    {
        public static readonly DependencyProperty HtmlProperty = DependencyProperty.RegisterAttached("Html", typeof(string), typeof(BrowserBehavior), new FrameworkPropertyMetadata(OnHtmlChanged));

        [AttachedPropertyBrowsableForType(typeof(System.Windows.Controls.WebBrowser))]
        public static string GetHtml(System.Windows.Controls.WebBrowser d)
        {
            return (string) d.GetValue(HtmlProperty);
        }

        public static void SetHtml(System.Windows.Controls.WebBrowser d, string value)
        {
            d.SetValue(HtmlProperty, value);
        }

        private static void OnHtmlChanged(DependencyObject dependencyObject, DependencyPropertyChangedEventArgs e)
        {
            var webBrowser = dependencyObject as System.Windows.Controls.WebBrowser;
            // Other element types are ignored. Null becomes a non-breaking space, so a cleared
            // value shows a blank page. Setting the same string again raises no change and does
            // not reload.
            if (webBrowser != null) 
                webBrowser.NavigateToString(e.NewValue as string ?? "&nbsp;");
        }
    }
}
