// Stands in for Telerik UI for WPF (RadCalendar, RadDateTimePicker, RadDatePicker, RadTimePicker), which is not served here.
// The pickers are WPF DatePickers that also keep the time of day in SelectedValue; RadCalendar is a WPF Calendar.
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using Telerik.Windows;

namespace Telerik.Windows.Controls.Calendar
{
    /// <summary>What a day button of a calendar shows: its date and text.</summary>
    public class CalendarButtonContent
    {
        public CalendarButtonContent(DateTime date, string text)
        {
            Date = date;
            Text = text;
        }
        public DateTime Date { get; }
        public string Text { get; }
        public override string ToString() => Text;
    }

    public class CalendarDateChangedEventArgs : RadRoutedEventArgs
    {
        public CalendarDateChangedEventArgs(RoutedEvent routedEvent, DateTime? removedDate, DateTime? addedDate) : base(routedEvent)
        {
            RemovedDate = removedDate;
            AddedDate = addedDate;
        }
        public DateTime? AddedDate { get; }
        public DateTime? RemovedDate { get; }
    }

    public delegate void CalendarDateChangedEventHandler(object sender, CalendarDateChangedEventArgs e);

    /// <summary>The month view inside a RadCalendar (a target for styles).</summary>
    public class Calendar : System.Windows.Controls.Calendar { }
}

namespace Telerik.Windows.Controls
{
    using Telerik.Windows.Controls.Calendar;

    public enum InputMode { DatePicker, TimePicker, DateTimePicker }

    public class RadCalendar : System.Windows.Controls.Calendar
    {
        public static new readonly RoutedEvent DisplayDateChangedEvent = EventManager.RegisterRoutedEvent(
            "DisplayDateChanged", RoutingStrategy.Bubble, typeof(CalendarDateChangedEventHandler), typeof(RadCalendar));
        public static readonly RoutedEvent SelectionChangedEvent = EventManager.RegisterRoutedEvent(
            "SelectionChanged", RoutingStrategy.Bubble, typeof(SelectionChangedEventHandler), typeof(RadCalendar));
        public static readonly DependencyProperty CultureProperty = DependencyProperty.Register(
            "Culture", typeof(CultureInfo), typeof(RadCalendar), new PropertyMetadata(null, OnCultureChanged));
        public static readonly DependencyProperty DayTemplateSelectorProperty = DependencyProperty.Register(
            "DayTemplateSelector", typeof(DataTemplateSelector), typeof(RadCalendar), new PropertyMetadata(null, OnDayTemplateSelectorChanged));
        public static readonly DependencyProperty AutoSelectProperty = DependencyProperty.Register(
            "AutoSelect", typeof(bool), typeof(RadCalendar), new PropertyMetadata(true));

        public new event CalendarDateChangedEventHandler DisplayDateChanged { add => AddHandler(DisplayDateChangedEvent, value); remove => RemoveHandler(DisplayDateChangedEvent, value); }
        public event SelectionChangedEventHandler SelectionChanged { add => AddHandler(SelectionChangedEvent, value); remove => RemoveHandler(SelectionChangedEvent, value); }

        public CultureInfo Culture { get => (CultureInfo)GetValue(CultureProperty); set => SetValue(CultureProperty, value); }
        /// <summary>Chooses the template of each day button from its CalendarButtonContent.</summary>
        public DataTemplateSelector DayTemplateSelector { get => (DataTemplateSelector)GetValue(DayTemplateSelectorProperty); set => SetValue(DayTemplateSelectorProperty, value); }
        /// <summary>Whether moving to another day also selects it.</summary>
        public bool AutoSelect { get => (bool)GetValue(AutoSelectProperty); set => SetValue(AutoSelectProperty, value); }

        protected override void OnDisplayDateChanged(System.Windows.Controls.CalendarDateChangedEventArgs e)
        {
            base.OnDisplayDateChanged(e);
            RaiseEvent(new CalendarDateChangedEventArgs(DisplayDateChangedEvent, e.RemovedDate, e.AddedDate));
        }

        protected override void OnSelectedDatesChanged(SelectionChangedEventArgs e)
        {
            base.OnSelectedDatesChanged(e);
            RaiseEvent(new SelectionChangedEventArgs(SelectionChangedEvent, e.RemovedItems, e.AddedItems));
        }

        private static void OnCultureChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (e.NewValue is CultureInfo culture)
            {
                var calendar = (RadCalendar)d;
                calendar.Language = XmlLanguage.GetLanguage(culture.IetfLanguageTag);
                calendar.FirstDayOfWeek = culture.DateTimeFormat.FirstDayOfWeek;
            }
        }

        private static void OnDayTemplateSelectorChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var calendar = (RadCalendar)d;
            if (e.NewValue is DataTemplateSelector selector)
            {
                var style = new Style(typeof(System.Windows.Controls.Primitives.CalendarDayButton), calendar.CalendarDayButtonStyle);
                style.Setters.Add(new Setter(ContentControl.ContentTemplateSelectorProperty, new DayButtonTemplateSelector(selector)));
                calendar.CalendarDayButtonStyle = style;
            }
            else
            {
                calendar.ClearValue(CalendarDayButtonStyleProperty);
            }
        }

        /// <summary>Hands the day button's date to the caller's selector as CalendarButtonContent.</summary>
        private sealed class DayButtonTemplateSelector : DataTemplateSelector
        {
            private readonly DataTemplateSelector inner;
            public DayButtonTemplateSelector(DataTemplateSelector inner) { this.inner = inner; }

            public override DataTemplate SelectTemplate(object item, DependencyObject container)
            {
                var date = (container as FrameworkElement)?.DataContext as DateTime?
                           ?? ((container as FrameworkElement)?.TemplatedParent as FrameworkElement)?.DataContext as DateTime?;
                if (date == null) return inner.SelectTemplate(item, container);
                return inner.SelectTemplate(new CalendarButtonContent(date.Value, Convert.ToString(item)), container);
            }
        }
    }

    /// <summary>A WPF DatePicker whose SelectedValue holds date and time; SelectedDate and SelectedTime are its parts.</summary>
    public class RadDateTimePicker : DatePicker
    {
        public static readonly DependencyProperty SelectedValueProperty = DependencyProperty.Register(
            "SelectedValue", typeof(DateTime?), typeof(RadDateTimePicker),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnSelectedValueChanged));
        public static readonly DependencyProperty SelectedTimeProperty = DependencyProperty.Register(
            "SelectedTime", typeof(TimeSpan?), typeof(RadDateTimePicker),
            new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnSelectedTimeChanged));
        public static readonly DependencyProperty InputModeProperty = DependencyProperty.Register(
            "InputMode", typeof(InputMode), typeof(RadDateTimePicker), new PropertyMetadata(InputMode.DateTimePicker));
        public static readonly DependencyProperty ModeProperty = DependencyProperty.Register(
            "Mode", typeof(string), typeof(RadDateTimePicker), new PropertyMetadata(null));
        public static readonly DependencyProperty WatermarkProperty = DependencyProperty.Register(
            "Watermark", typeof(object), typeof(RadDateTimePicker), new PropertyMetadata(null));
        public static readonly DependencyProperty CultureProperty = DependencyProperty.Register(
            "Culture", typeof(CultureInfo), typeof(RadDateTimePicker), new PropertyMetadata(null, OnCultureChanged));
        public static readonly DependencyProperty StartTimeProperty = DependencyProperty.Register(
            "StartTime", typeof(TimeSpan), typeof(RadDateTimePicker), new PropertyMetadata(TimeSpan.Zero));
        public static readonly DependencyProperty EndTimeProperty = DependencyProperty.Register(
            "EndTime", typeof(TimeSpan), typeof(RadDateTimePicker), new PropertyMetadata(TimeSpan.FromHours(23)));
        public static readonly DependencyProperty TimeIntervalProperty = DependencyProperty.Register(
            "TimeInterval", typeof(TimeSpan), typeof(RadDateTimePicker), new PropertyMetadata(TimeSpan.FromHours(1)));
        public static readonly RoutedEvent SelectionChangedEvent = EventManager.RegisterRoutedEvent(
            "SelectionChanged", RoutingStrategy.Bubble, typeof(SelectionChangedEventHandler), typeof(RadDateTimePicker));

        private bool syncing;

        public DateTime? SelectedValue { get => (DateTime?)GetValue(SelectedValueProperty); set => SetValue(SelectedValueProperty, value); }
        public TimeSpan? SelectedTime { get => (TimeSpan?)GetValue(SelectedTimeProperty); set => SetValue(SelectedTimeProperty, value); }
        public InputMode InputMode { get => (InputMode)GetValue(InputModeProperty); set => SetValue(InputModeProperty, value); }
        public string Mode { get => (string)GetValue(ModeProperty); set => SetValue(ModeProperty, value); }
        public object Watermark { get => GetValue(WatermarkProperty); set => SetValue(WatermarkProperty, value); }
        public CultureInfo Culture { get => (CultureInfo)GetValue(CultureProperty); set => SetValue(CultureProperty, value); }
        public TimeSpan StartTime { get => (TimeSpan)GetValue(StartTimeProperty); set => SetValue(StartTimeProperty, value); }
        public TimeSpan EndTime { get => (TimeSpan)GetValue(EndTimeProperty); set => SetValue(EndTimeProperty, value); }
        public TimeSpan TimeInterval { get => (TimeSpan)GetValue(TimeIntervalProperty); set => SetValue(TimeIntervalProperty, value); }
        /// <summary>The text in the input box.</summary>
        public string DateTimeText { get => Text; set => Text = value; }

        public event SelectionChangedEventHandler SelectionChanged { add => AddHandler(SelectionChangedEvent, value); remove => RemoveHandler(SelectionChangedEvent, value); }

        protected override void OnSelectedDateChanged(SelectionChangedEventArgs e)
        {
            base.OnSelectedDateChanged(e);
            if (syncing) return;
            var date = SelectedDate;
            if (date == null) SelectedValue = null;
            else SelectedValue = date.Value.TimeOfDay != TimeSpan.Zero ? date.Value : date.Value.Date + (SelectedValue?.TimeOfDay ?? TimeSpan.Zero);
        }

        private static void OnSelectedValueChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var picker = (RadDateTimePicker)d;
            var value = (DateTime?)e.NewValue;
            picker.syncing = true;
            try
            {
                picker.SelectedDate = value;
                picker.SelectedTime = value?.TimeOfDay;
            }
            finally { picker.syncing = false; }
            picker.RaiseEvent(new SelectionChangedEventArgs(SelectionChangedEvent,
                e.OldValue == null ? new object[0] : new[] { e.OldValue },
                value == null ? new object[0] : new object[] { value }));
        }

        private static void OnSelectedTimeChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var picker = (RadDateTimePicker)d;
            if (picker.syncing) return;
            var time = (TimeSpan?)e.NewValue;
            if (time == null) return;
            picker.SelectedValue = (picker.SelectedValue?.Date ?? DateTime.Today) + time.Value;
        }

        private static void OnCultureChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (e.NewValue is CultureInfo culture)
                ((RadDateTimePicker)d).Language = XmlLanguage.GetLanguage(culture.IetfLanguageTag);
        }
    }

    public class RadDatePicker : RadDateTimePicker
    {
        public RadDatePicker() { InputMode = InputMode.DatePicker; }
    }

    public class RadTimePicker : RadDateTimePicker
    {
        public static readonly DependencyProperty MinuteIntervalProperty = DependencyProperty.Register(
            "MinuteInterval", typeof(int), typeof(RadTimePicker), new PropertyMetadata(60, (d, e) => ((RadTimePicker)d).TimeInterval = TimeSpan.FromMinutes((int)e.NewValue)));

        public RadTimePicker() { InputMode = InputMode.TimePicker; }

        public int MinuteInterval { get => (int)GetValue(MinuteIntervalProperty); set => SetValue(MinuteIntervalProperty, value); }
    }
}
