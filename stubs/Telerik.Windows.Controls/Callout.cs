// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.dll): RadCallout, a bubble with a pointer, and
// CalloutPopupService, which shows callouts in popups next to a target element and closes them again.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Media;
using System.Windows.Media.Animation;

namespace Telerik.Windows.Controls
{
    public enum CalloutType { Rectangle, RoundedRectangle, Ellipse, Cloud, Kaboom, Perspective }

    public enum CalloutArrowType { None, Simple, Triangle }

    public enum CalloutAnimation { None, Fade, Scale, Slide, Move, Reveal, FadeAndScale, SlideAndFade, MoveAndFade, RevealAndFade }

    /// <summary>
    /// A content bubble. The arrow points are relative to the bubble (0..1), e.g. an anchor of (-0.2, 0.5) points
    /// out to the left of the middle of the left edge.
    /// </summary>
    public class RadCallout : ContentControl
    {
        public static readonly DependencyProperty CalloutTypeProperty = Register(nameof(CalloutType), CalloutType.Rectangle);
        public static readonly DependencyProperty ArrowTypeProperty = Register(nameof(ArrowType), CalloutArrowType.Simple);
        public static readonly DependencyProperty ArrowAnchorPointProperty = Register(nameof(ArrowAnchorPoint), new Point(0.5, 1.2));
        public static readonly DependencyProperty ArrowBasePoint1Property = Register(nameof(ArrowBasePoint1), new Point(0.4, 1));
        public static readonly DependencyProperty ArrowBasePoint2Property = Register(nameof(ArrowBasePoint2), new Point(0.6, 1));
        public static readonly DependencyProperty StrokeThicknessProperty = Register(nameof(StrokeThickness), 1d);
        public static readonly DependencyProperty CornerRadiusProperty = Register(nameof(CornerRadius), 0d);
        public static readonly DependencyProperty TextAlignmentProperty = Register(nameof(TextAlignment), TextAlignment.Center);
        public static readonly DependencyProperty TextWrappingProperty = Register(nameof(TextWrapping), TextWrapping.Wrap);

        private static DependencyProperty Register<T>(string name, T defaultValue) =>
            DependencyProperty.Register(name, typeof(T), typeof(RadCallout),
                new FrameworkPropertyMetadata(defaultValue, FrameworkPropertyMetadataOptions.AffectsRender | FrameworkPropertyMetadataOptions.AffectsArrange));

        public CalloutType CalloutType { get => (CalloutType)GetValue(CalloutTypeProperty); set => SetValue(CalloutTypeProperty, value); }
        public CalloutArrowType ArrowType { get => (CalloutArrowType)GetValue(ArrowTypeProperty); set => SetValue(ArrowTypeProperty, value); }
        public Point ArrowAnchorPoint { get => (Point)GetValue(ArrowAnchorPointProperty); set => SetValue(ArrowAnchorPointProperty, value); }
        public Point ArrowBasePoint1 { get => (Point)GetValue(ArrowBasePoint1Property); set => SetValue(ArrowBasePoint1Property, value); }
        public Point ArrowBasePoint2 { get => (Point)GetValue(ArrowBasePoint2Property); set => SetValue(ArrowBasePoint2Property, value); }
        public double StrokeThickness { get => (double)GetValue(StrokeThicknessProperty); set => SetValue(StrokeThicknessProperty, value); }
        public double CornerRadius { get => (double)GetValue(CornerRadiusProperty); set => SetValue(CornerRadiusProperty, value); }
        public TextAlignment TextAlignment { get => (TextAlignment)GetValue(TextAlignmentProperty); set => SetValue(TextAlignmentProperty, value); }
        public TextWrapping TextWrapping { get => (TextWrapping)GetValue(TextWrappingProperty); set => SetValue(TextWrappingProperty, value); }

        static RadCallout()
        {
            var presenter = new FrameworkElementFactory(typeof(ContentPresenter));
            presenter.SetValue(MarginProperty, new TemplateBindingExtension(PaddingProperty));
            presenter.SetValue(TextBlock.TextAlignmentProperty, new TemplateBindingExtension(TextAlignmentProperty));
            presenter.SetValue(TextBlock.TextWrappingProperty, new TemplateBindingExtension(TextWrappingProperty));
            TemplateProperty.OverrideMetadata(typeof(RadCallout),
                new FrameworkPropertyMetadata(new ControlTemplate(typeof(RadCallout)) { VisualTree = presenter }));
        }

        /// <summary>Draws the bubble (rounded when asked) and the arrow behind the content.</summary>
        protected override void OnRender(DrawingContext drawingContext)
        {
            var size = new Size(ActualWidth, ActualHeight);
            var pen = StrokeThickness > 0 && BorderBrush != null ? new Pen(BorderBrush, StrokeThickness) : null;
            // Cloud, Kaboom and Perspective all fall through to a plain rectangle here. Telerik's
            // RadCallout, by contrast, draws a cloud, kaboom or perspective outline for those
            // types.
            Geometry shape = CalloutType == CalloutType.Ellipse
                ? new EllipseGeometry(new Rect(size))
                : new RectangleGeometry(new Rect(size),
                    CalloutType == CalloutType.RoundedRectangle ? CornerRadius : 0,
                    CalloutType == CalloutType.RoundedRectangle ? CornerRadius : 0);
            if (ArrowType != CalloutArrowType.None)
            {
                Point At(Point p) => new Point(p.X * size.Width, p.Y * size.Height);
                var arrow = new PathGeometry(new[]
                {
                    new PathFigure(At(ArrowBasePoint1), new PathSegment[]
                    {
                        new LineSegment(At(ArrowAnchorPoint), true), new LineSegment(At(ArrowBasePoint2), true)
                    }, true)
                });
                shape = Geometry.Combine(shape, arrow, GeometryCombineMode.Union, null);
            }
            drawingContext.DrawGeometry(Background, pen, shape);
        }
    }

    public class CalloutPopupSettings
    {
        public PlacementMode Placement { get; set; } = PlacementMode.Top;
        public double HorizontalOffset { get; set; }
        public double VerticalOffset { get; set; }
        public CalloutAnimation ShowAnimationType { get; set; } = CalloutAnimation.Fade;
        public CalloutAnimation CloseAnimationType { get; set; } = CalloutAnimation.Fade;
        /// <summary>Seconds.</summary>
        public double ShowAnimationDuration { get; set; } = 0.3;
        /// <summary>Seconds.</summary>
        public double CloseAnimationDuration { get; set; } = 0.3;
        public IEasingFunction ShowAnimationEasing { get; set; }
        public IEasingFunction CloseAnimationEasing { get; set; }
    }

    /// <summary>Shows callouts in popups placed next to their target; keeps the open ones so they can be closed.</summary>
    public static class CalloutPopupService
    {
        private static readonly List<Popup> OpenPopups = new List<Popup>();

        public static void Show(RadCallout callout, FrameworkElement placementTarget, CalloutPopupSettings settings = null)
        {
            settings = settings ?? new CalloutPopupSettings();
            var popup = new Popup
            {
                Child = callout,
                PlacementTarget = placementTarget,
                Placement = settings.Placement,
                HorizontalOffset = settings.HorizontalOffset,
                VerticalOffset = settings.VerticalOffset,
                AllowsTransparency = true,
                Tag = settings
            };
            popup.Closed += (s, e) => OpenPopups.Remove(popup);
            OpenPopups.Add(popup);
            popup.IsOpen = true;
            // Every animation type other than None plays here as the same opacity fade, and the
            // same holds when closing. Telerik's callout service, by contrast, scales, slides,
            // moves or reveals the callout as the chosen CalloutAnimation names.
            if (settings.ShowAnimationType != CalloutAnimation.None)
                Animate(callout, 0, 1, settings.ShowAnimationDuration, settings.ShowAnimationEasing, null);
        }

        public static void Close(RadCallout callout)
        {
            foreach (var popup in OpenPopups.Where(p => p.Child == callout).ToList())
                ClosePopup(popup);
        }

        public static void CloseAll()
        {
            foreach (var popup in OpenPopups.ToList())
                ClosePopup(popup);
        }

        private static void ClosePopup(Popup popup)
        {
            var settings = (CalloutPopupSettings)popup.Tag;
            if (settings.CloseAnimationType == CalloutAnimation.None || !(popup.Child is UIElement child))
            {
                popup.IsOpen = false;
                return;
            }
            Animate(child, child.Opacity, 0, settings.CloseAnimationDuration, settings.CloseAnimationEasing,
                () => popup.IsOpen = false);
        }

        private static void Animate(UIElement element, double from, double to, double seconds, IEasingFunction easing, Action done)
        {
            var animation = new DoubleAnimation(from, to, TimeSpan.FromSeconds(seconds)) { EasingFunction = easing };
            if (done != null)
                animation.Completed += (s, e) => done();
            element.BeginAnimation(UIElement.OpacityProperty, animation);
        }
    }
}
