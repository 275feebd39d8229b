// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.ImageEditor.dll): RadImageEditor shows an image
// (zoomed by ScaleFactor, 0 fitting it to the view) and runs commands and tools on it, keeping an undo history;
// RadImageEditorUI puts it under a toolbar (open, save, undo, redo) beside sections of tool buttons and the tool
// settings.
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Input;
using System.Windows.Media;
using Telerik.Windows.Media.Imaging;
using Telerik.Windows.Media.Imaging.History;
using Telerik.Windows.Media.Imaging.ImageEditorCommands;
using Telerik.Windows.Media.Imaging.ImageEditorCommands.RoutedCommands;
using Telerik.Windows.Media.Imaging.Tools;
using Telerik.Windows.Media.Imaging.Tools.UI;

namespace Telerik.Windows.Controls
{
    /// <summary>
    /// Shows a RadBitmap in a scroll viewer under a transparent overlay canvas and sizes it by
    /// ScaleFactor or, at 0 or below, to fit the view without enlarging. Image and the undo history
    /// are kept in step: an outside change to Image resets the history, while a history change
    /// writes Image back under a flag so that it does not reset it. RadImageEditorUI docks the
    /// editor beside a toolbar, tool sections and the settings container. Both controls set a
    /// ContentPresenter template as a local value in code, so a Template from a style is ignored,
    /// unlike the library's theme-styled controls.
    /// </summary>
    public class RadImageEditor : Control
    {
        public static readonly DependencyProperty ImageProperty = DependencyProperty.Register(nameof(Image), typeof(RadBitmap), typeof(RadImageEditor),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((RadImageEditor)d).OnImageChanged()));

        public static readonly DependencyProperty ScaleFactorProperty = DependencyProperty.Register(nameof(ScaleFactor), typeof(double), typeof(RadImageEditor),
            new PropertyMetadata(0d, (d, e) => ((RadImageEditor)d).UpdateScale()));

        private readonly ScrollViewer _scroll = new ScrollViewer { HorizontalScrollBarVisibility = ScrollBarVisibility.Auto, VerticalScrollBarVisibility = ScrollBarVisibility.Auto };
        private readonly Image _picture = new Image { Stretch = Stretch.Fill };
        private readonly Canvas _overlay = new Canvas { Background = Brushes.Transparent };
        private readonly Grid _surface = new Grid { HorizontalAlignment = HorizontalAlignment.Center, VerticalAlignment = VerticalAlignment.Center };
        private bool _fromHistory;

        public RadImageEditor()
        {
            _surface.Children.Add(_picture);
            _surface.Children.Add(_overlay);
            _scroll.Content = _surface;
            _scroll.SizeChanged += (s, e) => UpdateScale();
            var root = new FrameworkElementFactory(typeof(ContentPresenter));
            Template = new ControlTemplate(typeof(RadImageEditor)) { VisualTree = root };
            History.CurrentImageChanged += (s, e) =>
            {
                _fromHistory = true;
                SetCurrentValue(ImageProperty, History.CurrentImage);
                _fromHistory = false;
                Show();
            };
            ToolSettingsContainer = new ToolSettingsContainer { Visibility = Visibility.Collapsed };
        }

        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();
            if (VisualTreeHelper.GetChildrenCount(this) > 0 && VisualTreeHelper.GetChild(this, 0) is ContentPresenter presenter)
                presenter.Content = _scroll;
        }

        public RadBitmap Image { get => (RadBitmap)GetValue(ImageProperty); set => SetValue(ImageProperty, value); }

        /// <summary>Zoom; 0 fits the image to the view.</summary>
        public double ScaleFactor { get => (double)GetValue(ScaleFactorProperty); set => SetValue(ScaleFactorProperty, value); }

        public ImageHistory History { get; } = new ImageHistory();
        public IToolSettingsContainer ToolSettingsContainer { get; set; }
        public ITool ExecutingTool { get; private set; }

        public event EventHandler<ImageCommandExecutingEventArgs> CommandExecuting;
        public event EventHandler<ImageCommandExecutedEventArgs> CommandExecuted;
        public event EventHandler<CommandErrorEventArgs> CommandError;
        public event EventHandler<ToolCommittedEventArgs> ToolCommitted;

        /// <summary>Runs a command between CommandExecuting (which may cancel it) and CommandExecuted; a failure raises CommandError.</summary>
        public void ExecuteCommand(ImageEditorCommandBase command, object parameter)
        {
            var executing = new ImageCommandExecutingEventArgs(command, parameter);
            CommandExecuting?.Invoke(this, executing);
            if (executing.Cancel)
                return;
            try
            {
                command.ExecuteOverride(parameter);
            }
            catch (Exception ex)
            {
                CommandError?.Invoke(this, new CommandErrorEventArgs(ex));
                return;
            }
            CommandExecuted?.Invoke(this, new ImageCommandExecutedEventArgs(command, parameter));
        }

        /// <summary>A new image with no undo history.</summary>
        public void LoadImage(RadBitmap image)
        {
            CancelExecuteTool();
            History.Reset(image);
        }

        /// <summary>Stops any running tool and starts this one, showing its settings.</summary>
        public void ExecuteTool(ITool tool)
        {
            CancelExecuteTool();
            ExecutingTool = tool;
            tool.AttachUI(this, _overlay);
            ToolSettingsContainer?.Show(tool.GetSettingsUI(), this);
        }

        /// <summary>Applies the running tool's change (as one undo step), then keeps the tool running unless a ToolCommitted handler says not to.</summary>
        public void CommitTool()
        {
            var tool = ExecutingTool;
            if (tool == null || Image == null)
                return;
            var result = tool.IsDirty ? tool.Apply(Image) : null;
            if (result != null)
                History.Push(result);
            var committed = new ToolCommittedEventArgs(tool);
            ToolCommitted?.Invoke(this, committed);
            if (committed.ExecuteSameToolAfterCommit)
            {
                tool.DetachUI();
                tool.AttachUI(this, _overlay);
            }
            else
                CancelExecuteTool();
        }

        public void CancelExecuteTool()
        {
            if (ExecutingTool == null)
                return;
            ExecutingTool.DetachUI();
            ExecutingTool = null;
            ToolSettingsContainer?.Hide();
        }

        internal void ScrollBy(double x, double y)
        {
            _scroll.ScrollToHorizontalOffset(_scroll.HorizontalOffset + x);
            _scroll.ScrollToVerticalOffset(_scroll.VerticalOffset + y);
        }

        private void OnImageChanged()
        {
            if (_fromHistory)
                return;
            CancelExecuteTool();
            if (Image == null)
            {
                History.Clear();
                Show();
            }
            else
                History.Reset(Image);
        }

        private void Show()
        {
            _picture.Source = Image?.Bitmap;
            UpdateScale();
        }

        private void UpdateScale()
        {
            if (Image == null)
                return;
            var scale = ScaleFactor;
            if (scale <= 0)
            {
                var width = Math.Max(1, _scroll.ActualWidth - 4);
                var height = Math.Max(1, _scroll.ActualHeight - 4);
                scale = Math.Min(1, Math.Min(width / Image.Width, height / Image.Height));
            }
            _surface.Width = Image.Width * scale;
            _surface.Height = Image.Height * scale;
        }
    }

    /// <summary>A captioned section of tool buttons.</summary>
    public class ImageToolsSection : HeaderedItemsControl
    {
        static ImageToolsSection()
        {
            var panel = new FrameworkElementFactory(typeof(StackPanel));
            var header = new FrameworkElementFactory(typeof(ContentPresenter));
            header.SetValue(ContentPresenter.ContentSourceProperty, "Header");
            header.SetValue(MarginProperty, new Thickness(2, 4, 2, 2));
            panel.AppendChild(header);
            panel.AppendChild(new FrameworkElementFactory(typeof(ItemsPresenter)));
            TemplateProperty.OverrideMetadata(typeof(ImageToolsSection),
                new FrameworkPropertyMetadata(new ControlTemplate(typeof(ImageToolsSection)) { VisualTree = panel }));
        }

        protected override bool IsItemItsOwnContainerOverride(object item) => item is UIElement;
    }

    /// <summary>A tool button; ImageKey names its picture.</summary>
    public class ImageToolItem : RadButton
    {
        /// <summary>
        /// ImageKey is only stored in this stub and nothing reads it, whereas the library uses it
        /// to pick the icon the tool button shows.
        /// </summary>
        public static readonly DependencyProperty ImageKeyProperty = DependencyProperty.Register(nameof(ImageKey), typeof(string), typeof(ImageToolItem));

        public ImageToolItem()
        {
            HorizontalContentAlignment = HorizontalAlignment.Left;
            Margin = new Thickness(1);
        }

        public string ImageKey { get => (string)GetValue(ImageKeyProperty); set => SetValue(ImageKeyProperty, value); }
    }

    [System.Windows.Markup.ContentProperty(nameof(ImageToolsSections))]
    public class RadImageEditorUI : Control
    {
        public static readonly DependencyProperty ImageProperty = DependencyProperty.Register(nameof(Image), typeof(RadBitmap), typeof(RadImageEditorUI),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((RadImageEditorUI)d).ImageEditor.Image = (RadBitmap)e.NewValue));

        public static readonly DependencyProperty OpenCommandProperty = DependencyProperty.Register(nameof(OpenCommand), typeof(ICommand), typeof(RadImageEditorUI),
            new PropertyMetadata(null, (d, e) => ((RadImageEditorUI)d)._open.Command = (ICommand)e.NewValue));

        public static readonly DependencyProperty SaveCommandProperty = DependencyProperty.Register(nameof(SaveCommand), typeof(ICommand), typeof(RadImageEditorUI),
            new PropertyMetadata(null, (d, e) => ((RadImageEditorUI)d)._save.Command = (ICommand)e.NewValue));

        private readonly RadButton _open = new RadButton { Content = "Open", Margin = new Thickness(1) };
        /// <summary>
        /// Open, Undo and Redo are plain text here, and Save is an Image with no Source, so it
        /// shows nothing; the library's toolbar shows icons for these buttons.
        /// </summary>
        private readonly RadButton _save = new RadButton { Content = new Image { Width = 16, Height = 16 }, Margin = new Thickness(1) };
        private readonly DockPanel _layout = new DockPanel();
        private readonly ContentControl _settingsHost = new ContentControl { Width = 180 };
        private bool _loadedOnce;

        public RadImageEditorUI()
        {
            ImageEditor = new RadImageEditor();
            OpenCommand = new OpenImageCommand(ImageEditor);
            SaveCommand = new SaveImageCommand(ImageEditor);
            ImageEditor.History.CurrentImageChanged += (s, e) => SetCurrentValue(ImageProperty, ImageEditor.Image);

            var toolbar = new ToolBar();
            DockPanel.SetDock(toolbar, Dock.Top);
            toolbar.Items.Add(_open);
            toolbar.Items.Add(_save);
            toolbar.Items.Add(new RadButton { Content = "Undo", Command = new UndoCommand(ImageEditor), Margin = new Thickness(1) });
            toolbar.Items.Add(new RadButton { Content = "Redo", Command = new RedoCommand(ImageEditor), Margin = new Thickness(1) });
            var sections = new ItemsControl { ItemsSource = ImageToolsSections, Width = 140 };
            DockPanel.SetDock(sections, Dock.Left);
            DockPanel.SetDock(_settingsHost, Dock.Right);
            _settingsHost.Content = ImageEditor.ToolSettingsContainer;
            _layout.Children.Add(toolbar);
            _layout.Children.Add(sections);
            _layout.Children.Add(_settingsHost);
            _layout.Children.Add(ImageEditor);

            var root = new FrameworkElementFactory(typeof(ContentPresenter));
            Template = new ControlTemplate(typeof(RadImageEditorUI)) { VisualTree = root };
            CommandBindings.Add(new CommandBinding(ImageEditorRoutedCommands.ExecuteTool,
                (s, e) => new ExecuteToolCommand(ImageEditor).Execute(e.Parameter),
                (s, e) => e.CanExecute = e.Parameter is ITool && ImageEditor.Image != null));
            Loaded += (s, e) =>
            {
                if (_loadedOnce)
                    return;
                _loadedOnce = true;
                ImageEditorLoaded?.Invoke(this, EventArgs.Empty);
            };
        }

        public override void OnApplyTemplate()
        {
            base.OnApplyTemplate();
            if (VisualTreeHelper.GetChildrenCount(this) > 0 && VisualTreeHelper.GetChild(this, 0) is ContentPresenter presenter)
                presenter.Content = _layout;
        }

        public RadImageEditor ImageEditor { get; }
        public ObservableCollection<ImageToolsSection> ImageToolsSections { get; } = new ObservableCollection<ImageToolsSection>();

        public RadBitmap Image { get => (RadBitmap)GetValue(ImageProperty); set => SetValue(ImageProperty, value); }
        public ICommand OpenCommand { get => (ICommand)GetValue(OpenCommandProperty); set => SetValue(OpenCommandProperty, value); }
        public ICommand SaveCommand { get => (ICommand)GetValue(SaveCommandProperty); set => SetValue(SaveCommandProperty, value); }

        /// <summary>Raised once, when the editor is first loaded.</summary>
        public event EventHandler ImageEditorLoaded;
    }
}
