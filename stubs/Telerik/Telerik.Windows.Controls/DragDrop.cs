// Stands in for Telerik UI for WPF (DragDropManager and its event arguments, drag payloads), which is not served here.
// The Telerik drag and drop events are raised around WPF's own DragDrop.DoDragDrop.
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;

namespace Telerik.Windows.DragDrop
{
    public class DragInitializeEventArgs : RadRoutedEventArgs
    {
        public DragInitializeEventArgs(RoutedEvent routedEvent, object source, Point relativeStartPoint) : base(routedEvent, source) { RelativeStartPoint = relativeStartPoint; }
        public object Data { get; set; }
        public DragDropEffects AllowedEffects { get; set; } = DragDropEffects.All;
        public bool Cancel { get; set; }
        public object DragVisual { get; set; }
        public Point DragVisualOffset { get; set; }
        public Point RelativeStartPoint { get; }
    }

    public class GiveFeedbackEventArgs : RadRoutedEventArgs
    {
        private readonly System.Windows.GiveFeedbackEventArgs inner;
        public GiveFeedbackEventArgs(RoutedEvent routedEvent, object source, System.Windows.GiveFeedbackEventArgs inner) : base(routedEvent, source) { this.inner = inner; }
        public DragDropEffects Effects => inner.Effects;
        public bool UseDefaultCursors { get => inner.UseDefaultCursors; set => inner.UseDefaultCursors = value; }

        /// <summary>Shows the cursor while dragging instead of the default drag cursors.</summary>
        public void SetCursor(Cursor cursor)
        {
            inner.UseDefaultCursors = false;
            Mouse.SetCursor(cursor);
            inner.Handled = true;
        }
    }

    public class DragEventArgs : RadRoutedEventArgs
    {
        private readonly System.Windows.DragEventArgs inner;
        public DragEventArgs(RoutedEvent routedEvent, object source, System.Windows.DragEventArgs inner) : base(routedEvent, source) { this.inner = inner; }
        public object Data => inner.Data;
        public DragDropEffects Effects { get => inner.Effects; set => inner.Effects = value; }
        public DragDropEffects AllowedEffects => inner.AllowedEffects;
        public DragDropKeyStates KeyStates => inner.KeyStates;
        public Point GetPosition(IInputElement relativeTo) => inner.GetPosition(relativeTo);
    }

    public class DragDropCompletedEventArgs : RadRoutedEventArgs
    {
        public DragDropCompletedEventArgs(RoutedEvent routedEvent, object source, object data, DragDropEffects effects) : base(routedEvent, source)
        {
            Data = data;
            Effects = effects;
        }
        public object Data { get; }
        public DragDropEffects Effects { get; }
    }

    public delegate void DragInitializeEventHandler(object sender, DragInitializeEventArgs e);
    public delegate void GiveFeedbackEventHandler(object sender, GiveFeedbackEventArgs e);
    public delegate void DragEventHandler(object sender, DragEventArgs e);
    public delegate void DragDropCompletedEventHandler(object sender, DragDropCompletedEventArgs e);

    public static class DragDropManager
    {
        public static readonly RoutedEvent DragInitializeEvent = Register("DragInitialize", typeof(DragInitializeEventHandler));
        public static readonly RoutedEvent GiveFeedbackEvent = Register("GiveFeedback", typeof(GiveFeedbackEventHandler));
        public static readonly RoutedEvent DragDropCompletedEvent = Register("DragDropCompleted", typeof(DragDropCompletedEventHandler));
        public static readonly RoutedEvent DragOverEvent = Register("DragOver", typeof(DragEventHandler));
        public static readonly RoutedEvent DropEvent = Register("Drop", typeof(DragEventHandler));

        private static readonly HashSet<UIElement> sources = new HashSet<UIElement>();
        private static readonly HashSet<UIElement> targets = new HashSet<UIElement>();
        private static readonly Dictionary<UIElement, Point?> starts = new Dictionary<UIElement, Point?>();

        private static RoutedEvent Register(string name, Type handler) =>
            EventManager.RegisterRoutedEvent(name, RoutingStrategy.Bubble, handler, typeof(DragDropManager));

        public static void AddDragInitializeHandler(DependencyObject target, DragInitializeEventHandler handler) => AddDragInitializeHandler(target, handler, false);
        public static void AddDragInitializeHandler(DependencyObject target, DragInitializeEventHandler handler, bool handledEventsToo)
        {
            if (target is UIElement ui) { ui.AddHandler(DragInitializeEvent, handler, handledEventsToo); HookSource(ui); }
        }
        public static void RemoveDragInitializeHandler(DependencyObject target, DragInitializeEventHandler handler) => (target as UIElement)?.RemoveHandler(DragInitializeEvent, handler);

        public static void AddGiveFeedbackHandler(DependencyObject target, GiveFeedbackEventHandler handler) => AddGiveFeedbackHandler(target, handler, false);
        public static void AddGiveFeedbackHandler(DependencyObject target, GiveFeedbackEventHandler handler, bool handledEventsToo)
        {
            if (target is UIElement ui) { ui.AddHandler(GiveFeedbackEvent, handler, handledEventsToo); HookSource(ui); }
        }
        public static void RemoveGiveFeedbackHandler(DependencyObject target, GiveFeedbackEventHandler handler) => (target as UIElement)?.RemoveHandler(GiveFeedbackEvent, handler);

        public static void AddDragDropCompletedHandler(DependencyObject target, DragDropCompletedEventHandler handler) => AddDragDropCompletedHandler(target, handler, false);
        public static void AddDragDropCompletedHandler(DependencyObject target, DragDropCompletedEventHandler handler, bool handledEventsToo)
        {
            if (target is UIElement ui) { ui.AddHandler(DragDropCompletedEvent, handler, handledEventsToo); HookSource(ui); }
        }
        public static void RemoveDragDropCompletedHandler(DependencyObject target, DragDropCompletedEventHandler handler) => (target as UIElement)?.RemoveHandler(DragDropCompletedEvent, handler);

        public static void AddDragOverHandler(DependencyObject target, DragEventHandler handler) => AddDragOverHandler(target, handler, false);
        public static void AddDragOverHandler(DependencyObject target, DragEventHandler handler, bool handledEventsToo)
        {
            if (target is UIElement ui) { ui.AddHandler(DragOverEvent, handler, handledEventsToo); HookTarget(ui); }
        }
        public static void RemoveDragOverHandler(DependencyObject target, DragEventHandler handler) => (target as UIElement)?.RemoveHandler(DragOverEvent, handler);

        public static void AddDropHandler(DependencyObject target, DragEventHandler handler) => AddDropHandler(target, handler, false);
        public static void AddDropHandler(DependencyObject target, DragEventHandler handler, bool handledEventsToo)
        {
            if (target is UIElement ui) { ui.AddHandler(DropEvent, handler, handledEventsToo); HookTarget(ui); }
        }
        public static void RemoveDropHandler(DependencyObject target, DragEventHandler handler) => (target as UIElement)?.RemoveHandler(DropEvent, handler);

        /// <summary>A drag starts when the left button is held and the mouse moves past the system drag distance.</summary>
        private static void HookSource(UIElement element)
        {
            if (!sources.Add(element)) return;
            element.PreviewMouseLeftButtonDown += (s, e) => starts[element] = e.GetPosition(element);
            element.PreviewMouseLeftButtonUp += (s, e) => starts[element] = null;
            element.PreviewMouseMove += (s, e) =>
            {
                if (e.LeftButton != MouseButtonState.Pressed || !starts.TryGetValue(element, out var start) || start == null) return;
                var now = e.GetPosition(element);
                if (Math.Abs(now.X - start.Value.X) < SystemParameters.MinimumHorizontalDragDistance
                    && Math.Abs(now.Y - start.Value.Y) < SystemParameters.MinimumVerticalDragDistance) return;
                starts[element] = null;
                var source = e.OriginalSource as UIElement ?? element;
                var init = new DragInitializeEventArgs(DragInitializeEvent, source, start.Value);
                source.RaiseEvent(init);
                if (init.Cancel || init.Data == null) return;
                System.Windows.GiveFeedbackEventHandler feedback = (fs, fe) => source.RaiseEvent(new GiveFeedbackEventArgs(GiveFeedbackEvent, source, fe));
                element.GiveFeedback += feedback;
                DragDropEffects result;
                try { result = System.Windows.DragDrop.DoDragDrop(element, init.Data, init.AllowedEffects); }
                finally { element.GiveFeedback -= feedback; }
                source.RaiseEvent(new DragDropCompletedEventArgs(DragDropCompletedEvent, source, init.Data, result));
            };
        }

        private static void HookTarget(UIElement element)
        {
            element.AllowDrop = true;
            if (!targets.Add(element)) return;
            element.DragOver += (s, e) => Forward(element, DragOverEvent, e);
            element.Drop += (s, e) => Forward(element, DropEvent, e);
        }

        private static void Forward(UIElement element, RoutedEvent routedEvent, System.Windows.DragEventArgs e)
        {
            var args = new DragEventArgs(routedEvent, e.OriginalSource, e);
            ((e.OriginalSource as UIElement) ?? element).RaiseEvent(args);
            if (args.Handled) e.Handled = true;
        }
    }

    /// <summary>The data of a drag: a WPF DataObject holding values under string keys.</summary>
    public interface IDragPayload : IDataObject
    {
    }

    /// <summary>Keeps its values in a WPF DataObject.</summary>
    public class DragPayload : IDragPayload
    {
        private readonly DataObject inner = new DataObject();
        public object GetData(string format) => inner.GetData(format);
        public object GetData(Type format) => inner.GetData(format);
        public object GetData(string format, bool autoConvert) => inner.GetData(format, autoConvert);
        public bool GetDataPresent(string format) => inner.GetDataPresent(format);
        public bool GetDataPresent(Type format) => inner.GetDataPresent(format);
        public bool GetDataPresent(string format, bool autoConvert) => inner.GetDataPresent(format, autoConvert);
        public string[] GetFormats() => inner.GetFormats();
        public string[] GetFormats(bool autoConvert) => inner.GetFormats(autoConvert);
        public void SetData(object data) => inner.SetData(data);
        public void SetData(string format, object data) => inner.SetData(format, data);
        public void SetData(Type format, object data) => inner.SetData(format, data);
        public void SetData(string format, object data, bool autoConvert) => inner.SetData(format, data, autoConvert);
    }

    public static class DragDropPayloadManager
    {
        public static IDragPayload GeneratePayload(object dataConverter) => new DragPayload();

        public static object GetDataFromObject(object draggedData, string format)
        {
            if (draggedData is IDataObject data) return data.GetDataPresent(format) ? data.GetData(format) : null;
            return null;
        }

        public static void SetData(object draggedData, string format, object value) => (draggedData as IDataObject)?.SetData(format, value);
    }

    /// <summary>Where a dragged item would be dropped (handed along in the drag payload).</summary>
    public class DropIndicationDetails : Telerik.Windows.Controls.ViewModelBase { }
}
