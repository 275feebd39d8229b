/*
 * Shows a blue, rounded Telerik callout beside a target element, with a small view model that
 * carries the message, its id and its size into the GenericCalloutContentTemplate resource.
 * ShowGeneric first changes a process-wide WPF popup alignment setting through reflection. It then
 * resolves the current user from the IoC container and builds the view model and the callout.
 * Finally it passes the callout and its animation settings to CalloutPopupService, which opens it
 * to the right of the target.
 */
using System.Reflection;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Animation;
using Telerik.Windows.Controls;
using Unity;

namespace Pelviria.Pro.WPF.Classes.Callouts
{
    public class GenericCallout
    {
        public void ShowGeneric(object owner, FrameworkElement targetElement, string text, string uniqueId, int width, int height, bool showArrow = true)
        {
            // Runs before the popup is opened, so the alignment change already applies when the
            // callout is placed.
            SetAlignment();

            // If the template resource is not found, the as cast leaves ContentTemplate null.
            var contentTemplate = ((FrameworkElement)owner).TryFindResource("GenericCalloutContentTemplate") as DataTemplate;
            var user = IoC.Container.Resolve<User.IPelviriaUser>();
            var padding = 7;
            // The content gets the callout size minus the padding on both sides, so it fits inside
            // the padded area: width 300 and height 120 give a 286 by 106 view model.
            var viewModel = new GenericCalloutViewModel(text, uniqueId, width - (padding * 2), height - (padding * 2), user);

            var callout = new RadCallout()
            {
                Content = viewModel,
                ContentTemplate = contentTemplate,
                Background = (SolidColorBrush)new BrushConverter().ConvertFrom("#FF23a5f1"),
                TextAlignment = TextAlignment.Left,
                TextWrapping = TextWrapping.WrapWithOverflow,
                ArrowAnchorPoint = new Point(-0.2, 0.5),
                ArrowBasePoint1 = new Point(0, 0.4),
                ArrowBasePoint2 = new Point(0, 0.6),
                Width = width,
                Height = height,
                Padding = new Thickness(padding),
                StrokeThickness = 0,
                UseLayoutRounding = true,
                CalloutType = CalloutType.RoundedRectangle,
                CornerRadius = 20
            };

            // Without the arrow the anchor and base points above have no visible effect.
            callout.ArrowType = (showArrow ? CalloutArrowType.Simple : CalloutArrowType.None);

            var popupSettings = new CalloutPopupSettings
            {
                ShowAnimationDuration = 0.55,
                ShowAnimationEasing = new BounceEase() { EasingMode = EasingMode.EaseOut, Bounces = 20, Bounciness = 5 },
                CloseAnimationEasing = new CircleEase() { EasingMode = EasingMode.EaseOut },
                CloseAnimationDuration = 0.3,
                ShowAnimationType = CalloutAnimation.SlideAndFade,
                CloseAnimationType = CalloutAnimation.SlideAndFade,
                Placement = System.Windows.Controls.Primitives.PlacementMode.Right
            };

            CalloutPopupService.Show(callout, targetElement, popupSettings);
        }

        public static void SetAlignment()
        {
            // Only the act of reading matters here; the value stored in m is never used.
            var m = SystemParameters.MenuDropAlignment;
            // Writes false into the private static field that MenuDropAlignment returns, so every
            // popup and menu in the process is placed as if that setting were false.
            var alignmentField = typeof(SystemParameters).GetField("_menuDropAlignment", BindingFlags.NonPublic | BindingFlags.Static);
            alignmentField.SetValue(null, false);
        }
    }
}
