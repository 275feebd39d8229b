// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.ImageEditor.dll): the editor's tools (crop, round corners,
// draw text, pan) with their settings panels, and the container the panels show in.
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Shapes;
using Telerik.Windows.Controls;
using Telerik.Windows.Media.Imaging.Tools.UI;

namespace Telerik.Windows.Media.Imaging.Tools
{
    /// <summary>
    /// Each tool hooks mouse handlers onto the editor's overlay canvas when attached, marks itself
    /// dirty once it has something to apply, and on Apply returns the changed image or null.
    /// Overlay positions are scaled by the ratio of image size to overlay size. The settings panels
    /// raise Changed so that their tool can refresh its preview or dirty flag. The container places
    /// a panel above OK and Cancel buttons that call the editor's CommitTool and CancelExecuteTool.
    /// </summary>
    public interface ITool
    {
        /// <summary>True once the tool has something to apply.</summary>
        bool IsDirty { get; }
        UIElement GetSettingsUI();
        void AttachUI(RadImageEditor editor, Canvas overlay);
        void DetachUI();
        /// <summary>The image with the tool's change applied, or null when it changes nothing.</summary>
        RadBitmap Apply(RadBitmap image);
    }

    public abstract class ToolBase : ITool
    {
        private UIElement _settings;

        public bool IsDirty { get; protected set; }
        protected RadImageEditor Editor { get; private set; }
        protected Canvas Overlay { get; private set; }

        /// <summary>The tool's settings panel (made once).</summary>
        public UIElement GetSettingsUI() => _settings ?? (_settings = CreateSettingsUI());

        protected abstract UIElement CreateSettingsUI();

        public virtual void AttachUI(RadImageEditor editor, Canvas overlay)
        {
            Editor = editor;
            Overlay = overlay;
            IsDirty = false;
            overlay.MouseLeftButtonDown += OnMouseDown;
            overlay.MouseMove += OnMouseMove;
            overlay.MouseLeftButtonUp += OnMouseUp;
        }

        public virtual void DetachUI()
        {
            if (Overlay == null)
                return;
            Overlay.MouseLeftButtonDown -= OnMouseDown;
            Overlay.MouseMove -= OnMouseMove;
            Overlay.MouseLeftButtonUp -= OnMouseUp;
            Overlay.Children.Clear();
            Overlay = null;
        }

        public abstract RadBitmap Apply(RadBitmap image);

        protected virtual void OnMouseDown(object sender, MouseButtonEventArgs e) { }
        protected virtual void OnMouseMove(object sender, MouseEventArgs e) { }
        protected virtual void OnMouseUp(object sender, MouseButtonEventArgs e) { }

        protected void MarkDirty() => IsDirty = true;

        /// <summary>Draws onto a copy of the image at its pixel size.</summary>
        protected static RadBitmap Render(RadBitmap image, Action<DrawingContext, Rect> draw, int? width = null, int? height = null)
        {
            var size = new Rect(0, 0, width ?? image.Width, height ?? image.Height);
            var visual = new DrawingVisual();
            using (var context = visual.RenderOpen())
                draw(context, size);
            var target = new RenderTargetBitmap((int)size.Width, (int)size.Height, 96, 96, PixelFormats.Pbgra32);
            target.Render(visual);
            return new RadBitmap(target);
        }

        protected static BitmapSource AtPixelSize(RadBitmap image)
        {
            var source = image.Bitmap;
            return Math.Abs(source.DpiX - 96) < 0.01 && Math.Abs(source.DpiY - 96) < 0.01 ? source
                : BitmapSource.Create(source.PixelWidth, source.PixelHeight, 96, 96, source.Format, source.Palette, Pixels(source), Stride(source));
        }

        private static int Stride(BitmapSource source) => (source.PixelWidth * source.Format.BitsPerPixel + 7) / 8;

        private static byte[] Pixels(BitmapSource source)
        {
            var pixels = new byte[Stride(source) * source.PixelHeight];
            source.CopyPixels(pixels, Stride(source), 0);
            return pixels;
        }
    }

    /// <summary>Drag over the picture to mark the part to keep.</summary>
    public class CropTool : ToolBase
    {
        private Point _start;
        private Rectangle _marker;
        private Rect _selection;

        /// <summary>
        /// The crop settings here are only a hint line, with no width, height or aspect-ratio
        /// fields such as the library's crop tool offers.
        /// </summary>
        protected override UIElement CreateSettingsUI() =>
            new TextBlock { Text = "Drag over the picture to choose the part to keep.", TextWrapping = TextWrapping.Wrap, Margin = new Thickness(4) };

        protected override void OnMouseDown(object sender, MouseButtonEventArgs e)
        {
            _start = e.GetPosition(Overlay);
            Overlay.Children.Clear();
            _marker = new Rectangle { Stroke = Brushes.White, StrokeDashArray = new DoubleCollection { 4, 2 }, StrokeThickness = 1, Fill = new SolidColorBrush(Color.FromArgb(40, 255, 255, 255)) };
            Overlay.Children.Add(_marker);
            Overlay.CaptureMouse();
        }

        protected override void OnMouseMove(object sender, MouseEventArgs e)
        {
            if (_marker == null || e.LeftButton != MouseButtonState.Pressed)
                return;
            _selection = new Rect(_start, e.GetPosition(Overlay));
            _selection.Intersect(new Rect(0, 0, Overlay.ActualWidth, Overlay.ActualHeight));
            if (_selection.IsEmpty)
                return;
            Canvas.SetLeft(_marker, _selection.X);
            Canvas.SetTop(_marker, _selection.Y);
            _marker.Width = _selection.Width;
            _marker.Height = _selection.Height;
            IsDirty = _selection.Width >= 1 && _selection.Height >= 1;
        }

        protected override void OnMouseUp(object sender, MouseButtonEventArgs e) => Overlay.ReleaseMouseCapture();

        public override RadBitmap Apply(RadBitmap image)
        {
            if (!IsDirty || Overlay == null || Overlay.ActualWidth <= 0)
                return null;
            var scaleX = image.Width / Overlay.ActualWidth;
            var scaleY = image.Height / Overlay.ActualHeight;
            var area = new Int32Rect((int)(_selection.X * scaleX), (int)(_selection.Y * scaleY),
                Math.Max(1, (int)(_selection.Width * scaleX)), Math.Max(1, (int)(_selection.Height * scaleY)));
            area.Width = Math.Min(area.Width, image.Width - area.X);
            area.Height = Math.Min(area.Height, image.Height - area.Y);
            return new RadBitmap(new CroppedBitmap(image.Bitmap, area));
        }
    }

    /// <summary>Rounds the picture's corners over the settings' background colour, with an optional border.</summary>
    public class RoundCornersTool : ToolBase
    {
        protected override UIElement CreateSettingsUI()
        {
            var settings = new RoundCornersToolSettings();
            settings.Changed += (s, e) => MarkDirty();
            return settings;
        }

        public override void AttachUI(RadImageEditor editor, Canvas overlay)
        {
            base.AttachUI(editor, overlay);
            MarkDirty();
        }

        public override RadBitmap Apply(RadBitmap image)
        {
            var settings = (RoundCornersToolSettings)GetSettingsUI();
            var source = AtPixelSize(image);
            return Render(image, (context, area) =>
            {
                context.DrawRectangle(new SolidColorBrush(settings.ToolBackgroundColor), null, area);
                var radius = settings.CornerRadius;
                var rounded = new RectangleGeometry(area, radius, radius);
                context.PushClip(rounded);
                context.DrawImage(source, area);
                context.Pop();
                if (settings.ToolBorderThickness > 0)
                {
                    var half = settings.ToolBorderThickness / 2;
                    context.DrawRoundedRectangle(null, new Pen(new SolidColorBrush(settings.ToolBorderColor), settings.ToolBorderThickness),
                        new Rect(half, half, Math.Max(0, area.Width - 2 * half), Math.Max(0, area.Height - 2 * half)), radius, radius);
                }
            });
        }
    }

    /// <summary>Click on the picture where the text goes; the settings give the text, its size and colour.</summary>
    public class DrawTextTool : ToolBase
    {
        private Point? _position;
        private TextBlock _preview;

        protected override UIElement CreateSettingsUI()
        {
            var settings = new DrawTextToolSettings();
            settings.Changed += (s, e) => UpdatePreview();
            return settings;
        }

        protected override void OnMouseDown(object sender, MouseButtonEventArgs e)
        {
            _position = e.GetPosition(Overlay);
            UpdatePreview();
        }

        private void UpdatePreview()
        {
            if (Overlay == null || _position == null)
                return;
            var settings = (DrawTextToolSettings)GetSettingsUI();
            if (_preview == null || !Overlay.Children.Contains(_preview))
            {
                _preview = new TextBlock();
                Overlay.Children.Add(_preview);
            }
            _preview.Text = settings.Text;
            _preview.FontSize = settings.TextFontSize;
            _preview.Foreground = new SolidColorBrush(settings.TextColor);
            Canvas.SetLeft(_preview, _position.Value.X);
            Canvas.SetTop(_preview, _position.Value.Y);
            IsDirty = !string.IsNullOrEmpty(settings.Text);
        }

        public override void DetachUI()
        {
            base.DetachUI();
            _position = null;
            _preview = null;
        }

        public override RadBitmap Apply(RadBitmap image)
        {
            if (!IsDirty || _position == null || Overlay == null || Overlay.ActualWidth <= 0)
                return null;
            var settings = (DrawTextToolSettings)GetSettingsUI();
            var scale = image.Width / Overlay.ActualWidth;
            var source = AtPixelSize(image);
            return Render(image, (context, area) =>
            {
                context.DrawImage(source, area);
                // The typeface is fixed to Segoe UI in this stub, while the library's draw-text
                // settings let the user choose the font family.
                var text = new FormattedText(settings.Text, CultureInfo.CurrentUICulture, FlowDirection.LeftToRight,
                    new Typeface("Segoe UI"), settings.TextFontSize * scale, new SolidColorBrush(settings.TextColor), 1.0);
                context.DrawText(text, new Point(_position.Value.X * scale, _position.Value.Y * (image.Height / Overlay.ActualHeight)));
            });
        }
    }

    /// <summary>Drag the picture to move it about when zoomed in; it changes nothing.</summary>
    public class PanTool : ToolBase
    {
        private Point? _last;

        protected override UIElement CreateSettingsUI() => new TextBlock { Text = "Drag the picture to move it.", Margin = new Thickness(4) };

        protected override void OnMouseDown(object sender, MouseButtonEventArgs e)
        {
            _last = e.GetPosition(Editor);
            Overlay.CaptureMouse();
        }

        protected override void OnMouseMove(object sender, MouseEventArgs e)
        {
            if (_last == null || e.LeftButton != MouseButtonState.Pressed)
                return;
            var now = e.GetPosition(Editor);
            Editor.ScrollBy(_last.Value.X - now.X, _last.Value.Y - now.Y);
            _last = now;
        }

        protected override void OnMouseUp(object sender, MouseButtonEventArgs e)
        {
            _last = null;
            Overlay.ReleaseMouseCapture();
        }

        public override RadBitmap Apply(RadBitmap image) => null;
    }
}

namespace Telerik.Windows.Media.Imaging.Tools.UI
{
    public interface IToolSettingsContainer
    {
        /// <summary>Shows a tool's settings panel; the editor applies or cancels the tool through its own CommitTool/CancelExecuteTool.</summary>
        void Show(UIElement settingsUI, RadImageEditor editor);
        void Hide();
    }

    /// <summary>The default place for tool settings: the panel above OK and Cancel buttons.</summary>
    public class ToolSettingsContainer : ContentControl, IToolSettingsContainer
    {
        public void Show(UIElement settingsUI, RadImageEditor editor)
        {
            if (settingsUI is FrameworkElement element && element.Parent is Panel oldParent)
                oldParent.Children.Remove(settingsUI);
            var ok = new RadButton { Content = "OK", Margin = new Thickness(2), MinWidth = 60 };
            var cancel = new RadButton { Content = "Cancel", Margin = new Thickness(2), MinWidth = 60 };
            ok.Click += (s, e) => editor.CommitTool();
            cancel.Click += (s, e) => editor.CancelExecuteTool();
            var buttons = new Grid { Margin = new Thickness(0, 6, 0, 0) };
            buttons.ColumnDefinitions.Add(new ColumnDefinition());
            buttons.ColumnDefinitions.Add(new ColumnDefinition());
            Grid.SetColumn(cancel, 1);
            buttons.Children.Add(ok);
            buttons.Children.Add(cancel);
            var panel = new StackPanel { Margin = new Thickness(4) };
            panel.Children.Add(settingsUI);
            panel.Children.Add(buttons);
            Content = panel;
            Visibility = Visibility.Visible;
        }

        public void Hide()
        {
            if (Content is StackPanel panel)
                panel.Children.Clear();
            Content = null;
            Visibility = Visibility.Collapsed;
        }
    }

    /// <summary>A titled settings panel.</summary>
    public class ToolSettingsHeader : HeaderedContentControl
    {
    }

    /// <summary>A labelled number box for a tool setting.</summary>
    public class NumericPropertyEditor : RadNumericUpDown
    {
    }

    /// <summary>Settings raise Changed whenever a value changes, so the tool can mark itself dirty.</summary>
    public abstract class ToolSettingsBase : StackPanel
    {
        public event EventHandler Changed;

        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);

        protected NumericPropertyEditor AddNumber(string label, double value, double minimum, double maximum)
        {
            Children.Add(new TextBlock { Text = label, Margin = new Thickness(0, 4, 0, 0) });
            var editor = new NumericPropertyEditor { Minimum = minimum, Maximum = maximum, Value = value };
            editor.ValueChanged += (s, e) => OnChanged();
            Children.Add(editor);
            return editor;
        }
    }

    public class RoundCornersToolSettings : ToolSettingsBase
    {
        private readonly NumericPropertyEditor _radius;
        private Color _background = Colors.White;
        private double _borderThickness;
        private Color _borderColor = Colors.Black;

        public RoundCornersToolSettings()
        {
            // Only the corner radius gets an input box here; the background colour, border
            // thickness and border colour can be set only from code, unlike the library's panel,
            // which has editors for them.
            _radius = AddNumber("Corner radius", 20, 0, 1000);
        }

        public double CornerRadius => _radius.Value ?? 0;
        public Color ToolBackgroundColor { get => _background; set { _background = value; OnChanged(); } }
        public double ToolBorderThickness { get => _borderThickness; set { _borderThickness = value; OnChanged(); } }
        public Color ToolBorderColor { get => _borderColor; set { _borderColor = value; OnChanged(); } }
    }

    public class DrawTextToolSettings : ToolSettingsBase
    {
        private readonly TextBox _text = new TextBox { MinWidth = 120 };
        private readonly NumericPropertyEditor _size;
        private Color _colour = Colors.Black;

        public DrawTextToolSettings()
        {
            Children.Add(new TextBlock { Text = "Text" });
            Children.Add(_text);
            _text.TextChanged += (s, e) => OnChanged();
            _size = AddNumber("Font size", 24, 4, 400);
        }

        public string Text { get => _text.Text; set => _text.Text = value; }
        public double TextFontSize => _size.Value ?? 24;
        public Color TextColor { get => _colour; set { _colour = value; OnChanged(); } }
    }
}
