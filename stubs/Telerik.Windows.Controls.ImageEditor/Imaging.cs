// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.ImageEditor.dll): RadBitmap (an image held as a WPF
// BitmapSource), JPEG/PNG format providers, the editor's undo history and its command and event types.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Telerik.Windows.Controls;
using Telerik.Windows.Media.Imaging.Tools;

namespace Telerik.Windows.Media.Imaging
{
    public class RadBitmap
    {
        public RadBitmap(BitmapSource source)
        {
            Bitmap = source ?? throw new ArgumentNullException(nameof(source));
            if (Bitmap.CanFreeze && !Bitmap.IsFrozen)
                Bitmap.Freeze();
        }

        public BitmapSource Bitmap { get; }
        public int Width => Bitmap.PixelWidth;
        public int Height => Bitmap.PixelHeight;
    }

    public class ImageCommandExecutingEventArgs : CancelEventArgs
    {
        public ImageCommandExecutingEventArgs(ICommand command, object commandParameter)
        {
            Command = command;
            CommandParameter = commandParameter;
        }

        public ICommand Command { get; }
        public object CommandParameter { get; }
    }

    public class ImageCommandExecutedEventArgs : EventArgs
    {
        public ImageCommandExecutedEventArgs(ICommand command, object commandParameter)
        {
            Command = command;
            CommandParameter = commandParameter;
        }

        public ICommand Command { get; }
        public object CommandParameter { get; }
    }

    public class CommandErrorEventArgs : EventArgs
    {
        public CommandErrorEventArgs(Exception exception) => Exception = exception;
        public Exception Exception { get; }
    }

    public class ToolCommittedEventArgs : EventArgs
    {
        public ToolCommittedEventArgs(ITool tool) => Tool = tool;
        public ITool Tool { get; }

        /// <summary>True (the default) keeps the tool running after its result is applied.</summary>
        public bool ExecuteSameToolAfterCommit { get; set; } = true;
    }
}

namespace Telerik.Windows.Media.Imaging.FormatProviders
{
    public abstract class ImageFormatProviderBase
    {
        public abstract IEnumerable<string> SupportedExtensions { get; }

        protected abstract BitmapEncoder CreateEncoder();

        /// <summary>
        /// This stub only writes images out. Telerik's format providers also import, turning a
        /// stream or byte array into a RadBitmap; here, loading goes through a WPF BitmapDecoder
        /// instead.
        /// </summary>
        public void Export(RadBitmap image, Stream stream)
        {
            var encoder = CreateEncoder();
            encoder.Frames.Add(BitmapFrame.Create(image.Bitmap));
            encoder.Save(stream);
        }
    }

    public class JpegFormatProvider : ImageFormatProviderBase
    {
        public int Quality { get; set; } = 90;
        public override IEnumerable<string> SupportedExtensions => new[] { ".jpg", ".jpeg" };
        protected override BitmapEncoder CreateEncoder() => new JpegBitmapEncoder { QualityLevel = Quality };
    }

    public class PngFormatProvider : ImageFormatProviderBase
    {
        public override IEnumerable<string> SupportedExtensions => new[] { ".png" };
        protected override BitmapEncoder CreateEncoder() => new PngBitmapEncoder();
    }
}

namespace Telerik.Windows.Media.Imaging.History
{
    /// <summary>The editor's images, one per change: Undo steps back, Redo forward, Clear keeps only the current one.</summary>
    public class ImageHistory
    {
        private readonly Stack<RadBitmap> _undo = new Stack<RadBitmap>();
        private readonly Stack<RadBitmap> _redo = new Stack<RadBitmap>();

        public RadBitmap CurrentImage { get; private set; }
        public bool CanUndo => _undo.Count > 0;
        public bool CanRedo => _redo.Count > 0;

        public event EventHandler CurrentImageChanged;

        public void Undo()
        {
            if (!CanUndo)
                return;
            _redo.Push(CurrentImage);
            SetCurrent(_undo.Pop());
        }

        public void Redo()
        {
            if (!CanRedo)
                return;
            _undo.Push(CurrentImage);
            SetCurrent(_redo.Pop());
        }

        public void Clear()
        {
            _undo.Clear();
            _redo.Clear();
        }

        /// <summary>A new image with no past (an image opened or loaded).</summary>
        internal void Reset(RadBitmap image)
        {
            Clear();
            SetCurrent(image);
        }

        /// <summary>An edited image: the one before can be undone back to.</summary>
        internal void Push(RadBitmap image)
        {
            if (CurrentImage != null)
                _undo.Push(CurrentImage);
            _redo.Clear();
            SetCurrent(image);
        }

        private void SetCurrent(RadBitmap image)
        {
            CurrentImage = image;
            CurrentImageChanged?.Invoke(this, EventArgs.Empty);
        }
    }
}

namespace Telerik.Windows.Media.Imaging.ImageEditorCommands
{
    /// <summary>An editor command: executing it goes through the editor, which raises CommandExecuting/Executed/Error around it.</summary>
    public abstract class ImageEditorCommandBase : ICommand
    {
        protected ImageEditorCommandBase(RadImageEditor imageEditor) => ImageEditor = imageEditor;

        public RadImageEditor ImageEditor { get; }

        public event EventHandler CanExecuteChanged
        {
            add => CommandManager.RequerySuggested += value;
            remove => CommandManager.RequerySuggested -= value;
        }

        public virtual bool CanExecute(object parameter) => true;

        public void Execute(object parameter) => ImageEditor.ExecuteCommand(this, parameter);

        protected internal abstract void ExecuteOverride(object parameter);
    }

    /// <summary>Opens a picture file chosen by the user as a new image.</summary>
    public class OpenImageCommand : ImageEditorCommandBase
    {
        public OpenImageCommand(RadImageEditor imageEditor) : base(imageEditor) { }

        protected internal override void ExecuteOverride(object parameter)
        {
            var dialog = new Microsoft.Win32.OpenFileDialog { Filter = "Images|*.jpg;*.jpeg;*.png;*.bmp;*.gif;*.tif;*.tiff|All files|*.*" };
            if (dialog.ShowDialog() != true)
                return;
            using (var stream = dialog.OpenFile())
                ImageEditor.LoadImage(new RadBitmap(BitmapDecoder.Create(stream, BitmapCreateOptions.PreservePixelFormat, BitmapCacheOption.OnLoad).Frames[0]));
        }
    }

    /// <summary>Saves the current image to a file chosen by the user (PNG or JPEG by its extension).</summary>
    public class SaveImageCommand : ImageEditorCommandBase
    {
        public SaveImageCommand(RadImageEditor imageEditor) : base(imageEditor) { }

        public override bool CanExecute(object parameter) => ImageEditor.Image != null;

        protected internal override void ExecuteOverride(object parameter)
        {
            var dialog = new Microsoft.Win32.SaveFileDialog { Filter = "PNG|*.png|JPEG|*.jpg", DefaultExt = "png" };
            if (dialog.ShowDialog() != true)
                return;
            FormatProviders.ImageFormatProviderBase provider = dialog.FileName.EndsWith(".png", StringComparison.OrdinalIgnoreCase)
                ? new FormatProviders.PngFormatProvider() : new FormatProviders.JpegFormatProvider();
            using (var stream = dialog.OpenFile())
                provider.Export(ImageEditor.Image, stream);
        }
    }

    public class UndoCommand : ImageEditorCommandBase
    {
        public UndoCommand(RadImageEditor imageEditor) : base(imageEditor) { }
        public override bool CanExecute(object parameter) => ImageEditor.History.CanUndo;
        protected internal override void ExecuteOverride(object parameter) => ImageEditor.History.Undo();
    }

    public class RedoCommand : ImageEditorCommandBase
    {
        public RedoCommand(RadImageEditor imageEditor) : base(imageEditor) { }
        public override bool CanExecute(object parameter) => ImageEditor.History.CanRedo;
        protected internal override void ExecuteOverride(object parameter) => ImageEditor.History.Redo();
    }

    /// <summary>Starts the tool given as parameter.</summary>
    public class ExecuteToolCommand : ImageEditorCommandBase
    {
        public ExecuteToolCommand(RadImageEditor imageEditor) : base(imageEditor) { }
        public override bool CanExecute(object parameter) => parameter is ITool && ImageEditor.Image != null;
        protected internal override void ExecuteOverride(object parameter) => ImageEditor.ExecuteTool((ITool)parameter);
    }
}

namespace Telerik.Windows.Media.Imaging.ImageEditorCommands.RoutedCommands
{
    public static class ImageEditorRoutedCommands
    {
        /// <summary>Runs the tool given as command parameter in the image editor UI it is raised in.</summary>
        public static RoutedUICommand ExecuteTool { get; } = new RoutedUICommand("Execute tool", nameof(ExecuteTool), typeof(ImageEditorRoutedCommands));
    }
}
