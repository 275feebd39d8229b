// Stand-in for Telerik UI for WPF (Telerik.Windows.Controls.dll, Telerik.Windows.DragDrop): DragDropManager hooks
// drag-over and drop handlers onto an element through WPF's own drag and drop events.
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows;

namespace Telerik.Windows.DragDrop
{
    public class DragEventArgs : RoutedEventArgs
    {
        private readonly System.Windows.DragEventArgs _inner;

        internal DragEventArgs(System.Windows.DragEventArgs inner) : base(inner.RoutedEvent, inner.OriginalSource)
        {
            _inner = inner;
            Effects = inner.Effects;
        }

        public IDataObject Data => _inner.Data;
        public DragDropEffects AllowedEffects => _inner.AllowedEffects;
        public DragDropEffects Effects { get; set; }
        public DragDropKeyStates KeyStates => _inner.KeyStates;

        public Point GetPosition(IInputElement relativeTo) => _inner.GetPosition(relativeTo);
    }

    public delegate void DragEventHandler(object sender, DragEventArgs e);

    public static class DragDropManager
    {
        private static readonly ConditionalWeakTable<UIElement, Dictionary<(DragEventHandler, bool), System.Windows.DragEventHandler>> Hooks =
            new ConditionalWeakTable<UIElement, Dictionary<(DragEventHandler, bool), System.Windows.DragEventHandler>>();

        public static void AddDragOverHandler(DependencyObject element, DragEventHandler handler) => Add(element, handler, false);

        public static void AddDropHandler(DependencyObject element, DragEventHandler handler) => Add(element, handler, true);

        public static void RemoveDragOverHandler(DependencyObject element, DragEventHandler handler) => Remove(element, handler, false);

        public static void RemoveDropHandler(DependencyObject element, DragEventHandler handler) => Remove(element, handler, true);

        private static void Add(DependencyObject element, DragEventHandler handler, bool drop)
        {
            var target = (UIElement)element;
            var hooks = Hooks.GetOrCreateValue(target);
            if (hooks.ContainsKey((handler, drop)))
                return;
            System.Windows.DragEventHandler wrapper = (sender, e) =>
            {
                var args = new DragEventArgs(e);
                handler(sender, args);
                e.Effects = args.Effects;
                // Taken over here, so the element's own drag handling (e.g. a text box inserting the text) stays out.
                e.Handled = true;
            };
            hooks[(handler, drop)] = wrapper;
            target.AllowDrop = true;
            // The wrapper hooks the tunneling PreviewDrop and PreviewDragOver events, so it runs
            // before handlers on inner elements. Telerik's AddDropHandler and AddDragOverHandler,
            // by contrast, attach to bubbling events and leave the preview stage to
            // AddPreviewDropHandler and AddPreviewDragOverHandler.
            if (drop)
                target.PreviewDrop += wrapper;
            else
                target.PreviewDragOver += wrapper;
        }

        private static void Remove(DependencyObject element, DragEventHandler handler, bool drop)
        {
            var target = (UIElement)element;
            if (!Hooks.TryGetValue(target, out var hooks) || !hooks.TryGetValue((handler, drop), out var wrapper))
                return;
            hooks.Remove((handler, drop));
            if (drop)
                target.PreviewDrop -= wrapper;
            else
                target.PreviewDragOver -= wrapper;
        }
    }
}
