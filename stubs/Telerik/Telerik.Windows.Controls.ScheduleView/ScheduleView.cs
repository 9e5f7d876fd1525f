// Stands in for Telerik UI for WPF (RadScheduleView, its dialogs and events), which is not served here.
// RadScheduleView is a Control that lists the appointments of its visible range in a WPF ListBox; editing goes
// through IEditableObject and a small WPF dialog.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Data;
using System.Windows.Input;
using Telerik.Windows.Controls.ScheduleView;

namespace Telerik.Windows.Controls.ScheduleView
{
    public enum DialogType
    {
        AppointmentDialog, AppointmentEditDialog, RecurrenceChoiceEditDialog, RecurrenceChoiceDeleteDialog,
        ConfirmDeleteDialog, EditRecurrenceDialog,
    }

    public interface IScheduleViewDialogHost
    {
        ScheduleViewBase ScheduleView { get; }
        void Show(bool isModal);
        void Close();
        event EventHandler<WindowClosedEventArgs> Closed;
    }

    /// <summary>Makes the dialogs a schedule view shows.</summary>
    public class ScheduleViewDialogHostFactory
    {
        public IScheduleViewDialogHost CreateDialog(ScheduleViewBase scheduleView, DialogType dialogType) => CreateNew(scheduleView, dialogType);

        protected virtual IScheduleViewDialogHost CreateNew(ScheduleViewBase scheduleView, DialogType dialogType) => new SchedulerDialog(scheduleView);
    }

    /// <summary>The default dialog: a RadWindow that shows the dialog's view model.</summary>
    public class SchedulerDialog : RadWindow, IScheduleViewDialogHost
    {
        public SchedulerDialog(ScheduleViewBase scheduleView)
        {
            ScheduleView = scheduleView;
            Width = 400;
            Height = 300;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;
        }

        public ScheduleViewBase ScheduleView { get; }

        public new event EventHandler<WindowClosedEventArgs> Closed;

        public void Show(bool isModal)
        {
            var owner = Window.GetWindow(ScheduleView);
            if (owner != null && owner != this) Owner = owner;
            bool? result = isModal ? ShowDialog() : null;
            if (!isModal) Show();
            Closed?.Invoke(this, new WindowClosedEventArgs { DialogResult = result });
        }
    }

    /// <summary>The data behind a schedule view dialog.</summary>
    public class SchedulerDialogViewModel : ViewModelBase
    {
        public SchedulerDialogViewModel(ScheduleViewBase scheduleView, DialogType dialogType, IAppointment appointment)
        {
            ScheduleView = scheduleView;
            DialogType = dialogType;
            Appointment = appointment;
        }
        public ScheduleViewBase ScheduleView { get; }
        public DialogType DialogType { get; }
        public IAppointment Appointment { get; }
        public bool? DialogResult { get; set; }
    }

    public class AppointmentDialogViewModel : SchedulerDialogViewModel
    {
        public AppointmentDialogViewModel(ScheduleViewBase scheduleView, IAppointment appointment) : base(scheduleView, DialogType.AppointmentDialog, appointment) { }
        public string Subject { get => Appointment.Subject; set => Appointment.Subject = value; }
        public DateTime Start { get => Appointment.Start; set => Appointment.Start = value; }
        public DateTime End { get => Appointment.End; set => Appointment.End = value; }
    }
}

namespace Telerik.Windows.Controls
{
    public class AppointmentCreatingEventArgs : CancelRoutedEventArgs
    {
        public AppointmentCreatingEventArgs(RoutedEvent routedEvent, IAppointment appointment) : base(routedEvent) { Appointment = appointment; }
        public IAppointment Appointment { get; }
    }

    public class AppointmentCreatedEventArgs : RadRoutedEventArgs
    {
        public AppointmentCreatedEventArgs(RoutedEvent routedEvent, IAppointment createdAppointment) : base(routedEvent) { CreatedAppointment = createdAppointment; }
        public IAppointment CreatedAppointment { get; }
    }

    public class AppointmentEditingEventArgs : CancelRoutedEventArgs
    {
        public AppointmentEditingEventArgs(RoutedEvent routedEvent, IAppointment appointment) : base(routedEvent) { Appointment = appointment; }
        public IAppointment Appointment { get; }
    }

    public class AppointmentEditedEventArgs : RadRoutedEventArgs
    {
        public AppointmentEditedEventArgs(RoutedEvent routedEvent, IAppointment appointment) : base(routedEvent) { Appointment = appointment; }
        public IAppointment Appointment { get; }
    }

    public class ShowDialogEventArgs : CancelRoutedEventArgs
    {
        public ShowDialogEventArgs(RoutedEvent routedEvent, SchedulerDialogViewModel dialogViewModel) : base(routedEvent) { DialogViewModel = dialogViewModel; }
        public SchedulerDialogViewModel DialogViewModel { get; }
        public bool? DialogResult { get; set; }
    }

    public abstract class ScheduleGroupDescription
    {
        public bool ShowNullGroup { get; set; }
    }

    public class DateGroupDescription : ScheduleGroupDescription { }

    public class ResourceGroupDescription : ScheduleGroupDescription
    {
        public string ResourceType { get; set; }
    }

    public class GroupDescriptionCollection : ObservableCollection<ScheduleGroupDescription> { }

    /// <summary>The schedule: appointments from AppointmentsSource within the visible range of the active view definition.</summary>
    public abstract class ScheduleViewBase : Control
    {
        public static readonly RoutedEvent AppointmentCreatingEvent = Routed("AppointmentCreating", typeof(EventHandler<AppointmentCreatingEventArgs>));
        public static readonly RoutedEvent AppointmentCreatedEvent = Routed("AppointmentCreated", typeof(EventHandler<AppointmentCreatedEventArgs>));
        public static readonly RoutedEvent AppointmentEditingEvent = Routed("AppointmentEditing", typeof(EventHandler<AppointmentEditingEventArgs>));
        public static readonly RoutedEvent AppointmentEditedEvent = Routed("AppointmentEdited", typeof(EventHandler<AppointmentEditedEventArgs>));
        public static readonly RoutedEvent ShowDialogEvent = Routed("ShowDialog", typeof(EventHandler<ShowDialogEventArgs>));
        public static readonly RoutedEvent DialogClosingEvent = Routed("DialogClosing", typeof(EventHandler<CancelRoutedEventArgs>));

        public static readonly DependencyProperty AppointmentsSourceProperty = Register("AppointmentsSource", typeof(IEnumerable), null);
        public static readonly DependencyProperty ActiveViewDefinitionProperty = Register("ActiveViewDefinition", typeof(ViewDefinitionBase), null);
        public static readonly DependencyProperty ActiveViewDefinitionIndexProperty = Register("ActiveViewDefinitionIndex", typeof(int), 0);
        public static readonly DependencyProperty CurrentDateProperty = Register("CurrentDate", typeof(DateTime), DateTime.Today);
        public static readonly DependencyProperty SelectedSlotProperty = Register("SelectedSlot", typeof(Slot), null);
        public static readonly DependencyProperty SelectedAppointmentProperty = Register("SelectedAppointment", typeof(object), null);
        public static readonly DependencyProperty ResourceTypesSourceProperty = Register("ResourceTypesSource", typeof(IEnumerable), null);
        public static readonly DependencyProperty CategoriesSourceProperty = Register("CategoriesSource", typeof(IEnumerable), null);
        public static readonly DependencyProperty TimeMarkersSourceProperty = Register("TimeMarkersSource", typeof(IEnumerable), null);
        public static readonly DependencyProperty GroupDescriptionsSourceProperty = Register("GroupDescriptionsSource", typeof(IEnumerable), null);
        public static readonly DependencyProperty ScrollStepProperty = Register("ScrollStep", typeof(double), 20d);
        private static readonly DependencyPropertyKey VisibleRangePropertyKey = DependencyProperty.RegisterReadOnly(
            "VisibleRange", typeof(DateSpan), typeof(ScheduleViewBase), new PropertyMetadata(null));
        public static readonly DependencyProperty VisibleRangeProperty = VisibleRangePropertyKey.DependencyProperty;

        private static RoutedEvent Routed(string name, Type handler) => EventManager.RegisterRoutedEvent(name, RoutingStrategy.Bubble, handler, typeof(ScheduleViewBase));

        private static DependencyProperty Register(string name, Type type, object value) =>
            DependencyProperty.Register(name, type, typeof(ScheduleViewBase),
                new FrameworkPropertyMetadata(value, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((ScheduleViewBase)d).OnScheduleChanged(e)));

        private readonly ListBox list = new ListBox();
        private readonly ObservableCollection<IAppointment> visible = new ObservableCollection<IAppointment>();
        private IAppointment edited;

        protected ScheduleViewBase()
        {
            ViewDefinitions.CollectionChanged += (s, e) => UpdateActiveView();
            list.ItemsSource = visible;
            list.DisplayMemberPath = null;
            list.ItemTemplate = CreateItemTemplate();
            list.SetBinding(Selector.SelectedItemProperty, new Binding("SelectedAppointment") { Source = this, Mode = BindingMode.TwoWay });
            list.MouseDoubleClick += (s, e) => EditSelected();
            var template = new ControlTemplate(GetType());
            var presenter = new FrameworkElementFactory(typeof(ContentPresenter));
            presenter.SetValue(ContentPresenter.ContentProperty, list);
            template.VisualTree = presenter;
            Template = template;
        }

        public ObservableCollection<ViewDefinitionBase> ViewDefinitions { get; } = new ObservableCollection<ViewDefinitionBase>();
        public IEnumerable AppointmentsSource { get => (IEnumerable)GetValue(AppointmentsSourceProperty); set => SetValue(AppointmentsSourceProperty, value); }
        public ViewDefinitionBase ActiveViewDefinition { get => (ViewDefinitionBase)GetValue(ActiveViewDefinitionProperty); set => SetValue(ActiveViewDefinitionProperty, value); }
        public int ActiveViewDefinitionIndex { get => (int)GetValue(ActiveViewDefinitionIndexProperty); set => SetValue(ActiveViewDefinitionIndexProperty, value); }
        public DateTime CurrentDate { get => (DateTime)GetValue(CurrentDateProperty); set => SetValue(CurrentDateProperty, value); }
        public Slot SelectedSlot { get => (Slot)GetValue(SelectedSlotProperty); set => SetValue(SelectedSlotProperty, value); }
        public object SelectedAppointment { get => GetValue(SelectedAppointmentProperty); set => SetValue(SelectedAppointmentProperty, value); }
        public IEnumerable ResourceTypesSource { get => (IEnumerable)GetValue(ResourceTypesSourceProperty); set => SetValue(ResourceTypesSourceProperty, value); }
        public IEnumerable CategoriesSource { get => (IEnumerable)GetValue(CategoriesSourceProperty); set => SetValue(CategoriesSourceProperty, value); }
        public IEnumerable TimeMarkersSource { get => (IEnumerable)GetValue(TimeMarkersSourceProperty); set => SetValue(TimeMarkersSourceProperty, value); }
        public IEnumerable GroupDescriptionsSource { get => (IEnumerable)GetValue(GroupDescriptionsSourceProperty); set => SetValue(GroupDescriptionsSourceProperty, value); }
        /// <summary>Pixels one mouse-wheel notch scrolls.</summary>
        public double ScrollStep { get => (double)GetValue(ScrollStepProperty); set => SetValue(ScrollStepProperty, value); }
        public DateSpan VisibleRange => (DateSpan)GetValue(VisibleRangeProperty);

        public ScheduleViewDragDropBehavior DragDropBehavior { get; set; } = new ScheduleViewDragDropBehavior();
        public ScheduleViewDialogHostFactory SchedulerDialogHostFactory { get; set; } = new ScheduleViewDialogHostFactory();

        public event EventHandler<EventArgs> VisibleRangeChanged;
        public event EventHandler<AppointmentCreatingEventArgs> AppointmentCreating { add => AddHandler(AppointmentCreatingEvent, value); remove => RemoveHandler(AppointmentCreatingEvent, value); }
        public event EventHandler<AppointmentCreatedEventArgs> AppointmentCreated { add => AddHandler(AppointmentCreatedEvent, value); remove => RemoveHandler(AppointmentCreatedEvent, value); }
        public event EventHandler<AppointmentEditingEventArgs> AppointmentEditing { add => AddHandler(AppointmentEditingEvent, value); remove => RemoveHandler(AppointmentEditingEvent, value); }
        public event EventHandler<AppointmentEditedEventArgs> AppointmentEdited { add => AddHandler(AppointmentEditedEvent, value); remove => RemoveHandler(AppointmentEditedEvent, value); }
        public event EventHandler<ShowDialogEventArgs> ShowDialog { add => AddHandler(ShowDialogEvent, value); remove => RemoveHandler(ShowDialogEvent, value); }
        public event EventHandler<CancelRoutedEventArgs> DialogClosing { add => AddHandler(DialogClosingEvent, value); remove => RemoveHandler(DialogClosingEvent, value); }

        /// <summary>Starts editing the appointment (the selected one when none is given), unless AppointmentEditing cancels.</summary>
        public bool BeginEdit() => BeginEdit(SelectedAppointment as IAppointment);

        public bool BeginEdit(IAppointment appointment)
        {
            if (appointment == null) return false;
            var editing = new AppointmentEditingEventArgs(AppointmentEditingEvent, appointment);
            RaiseEvent(editing);
            if (editing.Cancel) return false;
            appointment.BeginEdit();
            edited = appointment;
            return true;
        }

        /// <summary>Ends the edit; an appointment not yet in AppointmentsSource is added to it (AppointmentCreating, then AppointmentCreated).</summary>
        public bool Commit()
        {
            var appointment = edited;
            if (appointment == null) return false;
            edited = null;
            appointment.EndEdit();
            if (AppointmentsSource is IList source && !source.Contains(appointment))
            {
                var creating = new AppointmentCreatingEventArgs(AppointmentCreatingEvent, appointment);
                RaiseEvent(creating);
                if (creating.Cancel) { Refresh(); return false; }
                source.Add(appointment);
                RaiseEvent(new AppointmentCreatedEventArgs(AppointmentCreatedEvent, appointment));
            }
            else
            {
                RaiseEvent(new AppointmentEditedEventArgs(AppointmentEditedEvent, appointment));
            }
            Refresh();
            return true;
        }

        public void Cancel()
        {
            edited?.CancelEdit();
            edited = null;
            Refresh();
        }

        /// <summary>Brings the given time of day into view.</summary>
        public void ScrollTimeRuler(TimeSpan time, bool scrollToTop)
        {
            var first = visible.FirstOrDefault(a => a.End.TimeOfDay >= time) ?? visible.LastOrDefault();
            if (first != null) list.ScrollIntoView(first);
        }

        public void ScrollTimeRuler(DateTime time, bool scrollToTop) => ScrollTimeRuler(time.TimeOfDay, scrollToTop);

        private void EditSelected()
        {
            if (!(SelectedAppointment is IAppointment appointment)) return;
            var model = new AppointmentDialogViewModel(this, appointment);
            var show = new ShowDialogEventArgs(ShowDialogEvent, model);
            RaiseEvent(show);
            if (show.Cancel)
            {
                if (show.DialogResult == true && BeginEdit(appointment)) Commit();
                return;
            }
            if (!BeginEdit(appointment)) return;
            var dialog = SchedulerDialogHostFactory.CreateDialog(this, DialogType.AppointmentEditDialog);
            if (dialog is Window window) window.Content = CreateEditor(model, window);
            bool? result = null;
            dialog.Closed += (s, e) => result = e.DialogResult;
            dialog.Show(true);
            var closing = new CancelRoutedEventArgs(DialogClosingEvent, this);
            RaiseEvent(closing);
            if (result == true && !closing.Cancel) Commit(); else Cancel();
        }

        private static FrameworkElement CreateEditor(AppointmentDialogViewModel model, Window window)
        {
            var panel = new StackPanel { Margin = new Thickness(10), DataContext = model };
            void Field(string label, string path)
            {
                panel.Children.Add(new TextBlock { Text = label });
                var box = new TextBox();
                box.SetBinding(TextBox.TextProperty, new Binding(path) { Mode = BindingMode.TwoWay, ConverterCulture = CultureInfo.CurrentCulture });
                panel.Children.Add(box);
            }
            Field("Subject", "Subject");
            Field("Start", "Start");
            Field("End", "End");
            var ok = new Button { Content = "OK", IsDefault = true, Margin = new Thickness(0, 10, 0, 0), HorizontalAlignment = HorizontalAlignment.Right, MinWidth = 70 };
            ok.Click += (s, e) => window.DialogResult = true;
            panel.Children.Add(ok);
            return panel;
        }

        private static DataTemplate CreateItemTemplate()
        {
            var text = new FrameworkElementFactory(typeof(TextBlock));
            var binding = new MultiBinding { StringFormat = "{0:g} - {1:t}  {2}" };
            binding.Bindings.Add(new Binding("Start"));
            binding.Bindings.Add(new Binding("End"));
            binding.Bindings.Add(new Binding("Subject"));
            text.SetBinding(TextBlock.TextProperty, binding);
            return new DataTemplate { VisualTree = text };
        }

        private void OnScheduleChanged(DependencyPropertyChangedEventArgs e)
        {
            if (e.Property == ActiveViewDefinitionIndexProperty) UpdateActiveView();
            else if (e.Property == ActiveViewDefinitionProperty && e.NewValue is ViewDefinitionBase view && ViewDefinitions.Contains(view))
                SetCurrentValue(ActiveViewDefinitionIndexProperty, ViewDefinitions.IndexOf(view));
            if (e.Property == AppointmentsSourceProperty)
            {
                if (e.OldValue is System.Collections.Specialized.INotifyCollectionChanged oldList) oldList.CollectionChanged -= OnAppointmentsChanged;
                if (e.NewValue is System.Collections.Specialized.INotifyCollectionChanged newList) newList.CollectionChanged += OnAppointmentsChanged;
            }
            if (e.Property == CurrentDateProperty || e.Property == ActiveViewDefinitionProperty || e.Property == ActiveViewDefinitionIndexProperty
                || e.Property == AppointmentsSourceProperty)
                Refresh();
        }

        private void OnAppointmentsChanged(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs e) => Refresh();

        private void UpdateActiveView()
        {
            if (ViewDefinitions.Count == 0) return;
            int index = Math.Max(0, Math.Min(ViewDefinitions.Count - 1, ActiveViewDefinitionIndex));
            if (ActiveViewDefinition != ViewDefinitions[index]) SetCurrentValue(ActiveViewDefinitionProperty, ViewDefinitions[index]);
            Refresh();
        }

        /// <summary>Recomputes the visible range and the appointments (and recurring occurrences) that fall into it.</summary>
        private void Refresh()
        {
            var view = ActiveViewDefinition ?? ViewDefinitions.FirstOrDefault();
            var culture = CultureInfo.CurrentCulture;
            var range = view != null ? view.GetVisibleRange(CurrentDate, culture) : new DateSpan(CurrentDate.Date, CurrentDate.Date.AddDays(1));
            var old = VisibleRange;
            SetValue(VisibleRangePropertyKey, range);
            visible.Clear();
            foreach (var appointment in (AppointmentsSource ?? new object[0]).OfType<IAppointment>().OrderBy(a => a.Start))
            {
                var pattern = appointment.RecurrenceRule?.Pattern;
                bool inRange = pattern == null
                    ? range.IntersectsWith(appointment.Start, appointment.End)
                    : Enumerable.Range(0, Math.Max(0, (range.End - range.Start).Days)).Any(d => pattern.OccursOn(appointment.Start, range.Start.AddDays(d)));
                if (inRange) visible.Add(appointment);
            }
            if (old == null || old.Start != range.Start || old.End != range.End) VisibleRangeChanged?.Invoke(this, EventArgs.Empty);
        }
    }

    public class RadScheduleView : ScheduleViewBase { }
}
