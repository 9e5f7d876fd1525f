// Stands in for Telerik UI for WPF (appointments, slots, recurrence, categories, resources, time markers), which is not served here.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Media;
using Telerik.Windows.Controls.ScheduleView;

namespace Telerik.Windows.Controls
{
    /// <summary>A span of time from Start to End.</summary>
    public class DateSpan
    {
        public DateSpan() { }
        public DateSpan(DateTime start, DateTime end) { Start = start; End = end; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public bool Contains(DateTime value) => value >= Start && value < End;
        public bool IntersectsWith(DateTime start, DateTime end) => start < End && end > Start;
        public override string ToString() => Start + " - " + End;
    }

    public interface ICategory
    {
        string CategoryName { get; }
        string DisplayName { get; }
        Brush CategoryBrush { get; }
    }

    public class Category : ICategory
    {
        public Category() { }
        public Category(string categoryName, Brush categoryBrush) { CategoryName = categoryName; CategoryBrush = categoryBrush; }
        public string CategoryName { get; set; }
        public string DisplayName { get; set; }
        public Brush CategoryBrush { get; set; }
        public override string ToString() => DisplayName ?? CategoryName;
    }

    public interface IResource
    {
        string ResourceName { get; }
        string ResourceType { get; }
        object DisplayName { get; }
    }

    public class Resource : IResource
    {
        public Resource() { }
        public Resource(string resourceName) { ResourceName = resourceName; }
        public Resource(string resourceName, string resourceType) { ResourceName = resourceName; ResourceType = resourceType; }
        public string ResourceName { get; set; }
        public string ResourceType { get; set; }
        public object DisplayName { get; set; }
        public override string ToString() => DisplayName?.ToString() ?? ResourceName;
    }

    public class ResourceCollection : ObservableCollection<IResource> { }

    public class ResourceType
    {
        public ResourceType() { }
        public ResourceType(string name) { Name = name; }
        public string Name { get; set; }
        public string DisplayName { get; set; }
        public bool AllowMultipleSelection { get; set; }
        public ResourceCollection Resources { get; } = new ResourceCollection();
        public override string ToString() => DisplayName ?? Name;
    }

    public interface ITimeMarker
    {
        string TimeMarkerName { get; }
        Brush TimeMarkerBrush { get; }
    }

    public class TimeMarker : ITimeMarker
    {
        public TimeMarker() { }
        public TimeMarker(string timeMarkerName, Brush timeMarkerBrush) { TimeMarkerName = timeMarkerName; TimeMarkerBrush = timeMarkerBrush; }
        public string TimeMarkerName { get; set; }
        public Brush TimeMarkerBrush { get; set; }
        public static TimeMarker Free { get; } = new TimeMarker("Free", Brushes.White);
        public static TimeMarker Tentative { get; } = new TimeMarker("Tentative", Brushes.LightBlue);
        public static TimeMarker Busy { get; } = new TimeMarker("Busy", Brushes.Blue);
        public static TimeMarker OutOfOffice { get; } = new TimeMarker("OutOfOffice", Brushes.Purple);
        public override string ToString() => TimeMarkerName;
    }

    public static class CalendarHelper
    {
        /// <summary>The first day of the week that holds date, for weeks starting on firstDayOfWeek.</summary>
        public static DateTime GetFirstDayOfWeek(DateTime date, DayOfWeek firstDayOfWeek)
        {
            int diff = ((int)date.DayOfWeek - (int)firstDayOfWeek + 7) % 7;
            return date.Date.AddDays(-diff);
        }
    }
}

namespace Telerik.Windows.Controls.ScheduleView
{
    public enum Importance { None, High, Low }

    public interface IAppointment : IEditableObject, INotifyPropertyChanged
    {
        DateTime Start { get; set; }
        DateTime End { get; set; }
        string Subject { get; set; }
        bool IsAllDayEvent { get; set; }
        TimeZoneInfo TimeZone { get; set; }
        RecurrenceRule RecurrenceRule { get; set; }
        IList<IResource> Resources { get; }
        IAppointment Copy();
        void CopyFrom(IAppointment other);
    }

    /// <summary>An appointment. While it is edited (BeginEdit) a copy of its values is kept; CancelEdit puts them back.</summary>
    public class Appointment : IAppointment
    {
        private DateTime start = DateTime.Today, end = DateTime.Today.AddHours(1);
        private string subject, body, location, url, uniqueId = Guid.NewGuid().ToString();
        private bool isAllDayEvent;
        private ICategory category;
        private ITimeMarker timeMarker;
        private Importance importance;
        private RecurrenceRule recurrenceRule;
        private TimeZoneInfo timeZone = TimeZoneInfo.Local;
        private Appointment backup;

        public event PropertyChangedEventHandler PropertyChanged;

        public DateTime Start { get => start; set { start = value; OnPropertyChanged(nameof(Start)); } }
        public DateTime End { get => end; set { end = value; OnPropertyChanged(nameof(End)); } }
        public virtual string Subject { get => subject; set { subject = value; OnPropertyChanged(nameof(Subject)); } }
        public string Body { get => body; set { body = value; OnPropertyChanged(nameof(Body)); } }
        public string Location { get => location; set { location = value; OnPropertyChanged(nameof(Location)); } }
        public string Url { get => url; set { url = value; OnPropertyChanged(nameof(Url)); } }
        public string UniqueId { get => uniqueId; set { uniqueId = value; OnPropertyChanged(nameof(UniqueId)); } }
        public bool IsAllDayEvent { get => isAllDayEvent; set { isAllDayEvent = value; OnPropertyChanged(nameof(IsAllDayEvent)); } }
        public ICategory Category { get => category; set { category = value; OnPropertyChanged(nameof(Category)); } }
        public ITimeMarker TimeMarker { get => timeMarker; set { timeMarker = value; OnPropertyChanged(nameof(TimeMarker)); } }
        public Importance Importance { get => importance; set { importance = value; OnPropertyChanged(nameof(Importance)); } }
        public RecurrenceRule RecurrenceRule { get => recurrenceRule; set { recurrenceRule = value; OnPropertyChanged(nameof(RecurrenceRule)); } }
        public TimeZoneInfo TimeZone { get => timeZone; set { timeZone = value; OnPropertyChanged(nameof(TimeZone)); } }
        public IList<IResource> Resources { get; } = new ObservableCollection<IResource>();

        /// <summary>The object that holds the appointment's values (the appointment itself).</summary>
        protected T Storage<T>() where T : Appointment => (T)this;

        public virtual IAppointment Copy()
        {
            var copy = (Appointment)Activator.CreateInstance(GetType());
            copy.CopyFrom(this);
            return copy;
        }

        public virtual void CopyFrom(IAppointment other)
        {
            Start = other.Start;
            End = other.End;
            Subject = other.Subject;
            IsAllDayEvent = other.IsAllDayEvent;
            TimeZone = other.TimeZone;
            RecurrenceRule = other.RecurrenceRule;
            Resources.Clear();
            foreach (var resource in other.Resources) Resources.Add(resource);
            if (other is Appointment appointment)
            {
                Body = appointment.Body;
                Location = appointment.Location;
                Url = appointment.Url;
                UniqueId = appointment.UniqueId;
                Category = appointment.Category;
                TimeMarker = appointment.TimeMarker;
                Importance = appointment.Importance;
            }
        }

        public void BeginEdit()
        {
            if (backup != null) return;
            backup = new Appointment();
            backup.CopyFrom(this);
        }

        public void CancelEdit()
        {
            if (backup == null) return;
            var saved = backup;
            backup = null;
            Start = saved.Start; End = saved.End; Subject = saved.Subject; Body = saved.Body; Location = saved.Location;
            Url = saved.Url; IsAllDayEvent = saved.IsAllDayEvent; Category = saved.Category; TimeMarker = saved.TimeMarker;
            Importance = saved.Importance; RecurrenceRule = saved.RecurrenceRule; TimeZone = saved.TimeZone;
            Resources.Clear();
            foreach (var resource in saved.Resources) Resources.Add(resource);
        }

        public void EndEdit() => backup = null;

        protected virtual void OnPropertyChanged(string propertyName) => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));

        public override string ToString() => Subject;
    }

    [Flags]
    public enum RecurrenceDays
    {
        None = 0, Sunday = 1, Monday = 2, Tuesday = 4, Wednesday = 8, Thursday = 16, Friday = 32, Saturday = 64,
        WeekDays = Monday | Tuesday | Wednesday | Thursday | Friday,
        WeekendDays = Saturday | Sunday,
        EveryDay = WeekDays | WeekendDays,
    }

    public enum RecurrenceFrequency { None, Minutely, Hourly, Daily, Weekly, Monthly, Yearly }

    public class RecurrencePattern
    {
        public RecurrencePattern() { }

        public RecurrencePattern(int? dayOfMonth, RecurrenceDays daysOfWeekMask, RecurrenceFrequency frequency, int interval, int? monthOfYear, int? dayOrdinal)
        {
            DayOfMonth = dayOfMonth;
            DaysOfWeekMask = daysOfWeekMask;
            Frequency = frequency;
            Interval = interval;
            MonthOfYear = monthOfYear;
            DayOrdinal = dayOrdinal;
        }

        public int? DayOfMonth { get; set; }
        public RecurrenceDays DaysOfWeekMask { get; set; }
        public RecurrenceFrequency Frequency { get; set; }
        public int Interval { get; set; } = 1;
        public int? MonthOfYear { get; set; }
        public int? DayOrdinal { get; set; }

        /// <summary>Whether the pattern, starting at start, has an occurrence on the given day.</summary>
        public bool OccursOn(DateTime start, DateTime day)
        {
            day = day.Date;
            if (day < start.Date) return false;
            int interval = Math.Max(1, Interval);
            bool dayMatches = DaysOfWeekMask == RecurrenceDays.None || (DaysOfWeekMask & (RecurrenceDays)(1 << (int)day.DayOfWeek)) != 0;
            switch (Frequency)
            {
                case RecurrenceFrequency.Daily: return (day - start.Date).Days % interval == 0 && dayMatches;
                case RecurrenceFrequency.Weekly:
                    return dayMatches && ((CalendarHelper.GetFirstDayOfWeek(day, DayOfWeek.Monday) - CalendarHelper.GetFirstDayOfWeek(start, DayOfWeek.Monday)).Days / 7) % interval == 0;
                case RecurrenceFrequency.Monthly:
                    return ((day.Year - start.Year) * 12 + day.Month - start.Month) % interval == 0 && day.Day == (DayOfMonth ?? start.Day);
                case RecurrenceFrequency.Yearly:
                    return (day.Year - start.Year) % interval == 0 && day.Month == (MonthOfYear ?? start.Month) && day.Day == (DayOfMonth ?? start.Day);
                default: return day == start.Date;
            }
        }
    }

    public class RecurrenceRule
    {
        public RecurrenceRule() { }
        public RecurrenceRule(RecurrencePattern pattern) { Pattern = pattern; }
        public RecurrencePattern Pattern { get; set; }
        public IList<DateTime> Exceptions { get; } = new List<DateTime>();
    }

    /// <summary>A span of time in the schedule, possibly repeating and bound to resources.</summary>
    public class Slot : DateSpan
    {
        public Slot() { }
        public Slot(DateTime start, DateTime end) : base(start, end) { }
        public RecurrencePattern RecurrencePattern { get; set; }
        public IList<IResource> Resources { get; } = new ObservableCollection<IResource>();
        public bool IsReadOnly { get; set; }
    }

    public class ResourceTypeCollection : ObservableCollection<ResourceType> { }
}
