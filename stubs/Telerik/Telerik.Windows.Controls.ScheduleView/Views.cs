// Stands in for Telerik UI for WPF (schedule view definitions, ticks, selectors, drag and drop behaviour), which is not served here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Telerik.Windows.Controls.ScheduleView;

namespace Telerik.Windows.Controls
{
    /// <summary>How a schedule view shows its days: the visible range, working hours and title.</summary>
    public abstract class ViewDefinitionBase : DependencyObject
    {
        public string Title { get; set; }
        public object ToolTipContent { get; set; }
        public TimeSpan StartTime { get; set; } = TimeSpan.Zero;
        public TimeSpan EndTime { get; set; } = TimeSpan.FromDays(1);
        public TimeSpan WorkDayStart { get; set; } = TimeSpan.FromHours(8);
        public TimeSpan WorkDayEnd { get; set; } = TimeSpan.FromHours(17);
        public double MinTimeRulerExtent { get; set; } = double.NaN;
        public int VisibleDays { get; set; } = 1;
        public DayOfWeek? FirstDayOfWeek { get; set; }

        public virtual Orientation GetOrientation() => Orientation.Vertical;

        /// <summary>The first day the view shows for currentDate.</summary>
        protected virtual DateTime GetVisibleRangeStart(DateTime currentDate, CultureInfo culture, DayOfWeek? firstDayOfWeek) => currentDate.Date;

        /// <summary>The day after the last day the view shows.</summary>
        protected virtual DateTime GetVisibleRangeEnd(DateTime visibleRangeStart, CultureInfo culture, DayOfWeek? firstDayOfWeek) => visibleRangeStart.AddDays(VisibleDays);

        internal DateSpan GetVisibleRange(DateTime currentDate, CultureInfo culture)
        {
            var start = GetVisibleRangeStart(currentDate, culture, FirstDayOfWeek ?? culture.DateTimeFormat.FirstDayOfWeek);
            return new DateSpan(start, GetVisibleRangeEnd(start, culture, FirstDayOfWeek ?? culture.DateTimeFormat.FirstDayOfWeek));
        }

        public override string ToString() => Title ?? GetType().Name;
    }

    public interface ITickProvider { }

    public class DateTimeInterval
    {
        public DateTimeInterval(int minutes, int hours = 0, int days = 0, int months = 0, int years = 0)
        {
            Minutes = minutes; Hours = hours; Days = days; Months = months; Years = years;
        }
        public int Minutes { get; }
        public int Hours { get; }
        public int Days { get; }
        public int Months { get; }
        public int Years { get; }
        public TimeSpan ToTimeSpan() => new TimeSpan(Days, Hours, Minutes, 0);
    }

    public class FixedTickProvider : ITickProvider
    {
        public FixedTickProvider(DateTimeInterval interval) { Interval = interval; }
        public DateTimeInterval Interval { get; }
    }

    public class MultidayViewDefinition : ViewDefinitionBase
    {
        public ITickProvider MinorTickLength { get; set; } = new FixedTickProvider(new DateTimeInterval(30));
        public ITickProvider MajorTickLength { get; set; } = new FixedTickProvider(new DateTimeInterval(0, 1));
    }

    public class DayViewDefinition : MultidayViewDefinition
    {
        public DayViewDefinition() { VisibleDays = 1; Title = "Day"; }
    }

    public class WeekViewDefinition : MultidayViewDefinition
    {
        public WeekViewDefinition() { VisibleDays = 7; Title = "Week"; }

        protected override DateTime GetVisibleRangeStart(DateTime currentDate, CultureInfo culture, DayOfWeek? firstDayOfWeek) =>
            CalendarHelper.GetFirstDayOfWeek(currentDate, firstDayOfWeek ?? culture.DateTimeFormat.FirstDayOfWeek);
    }

    public class MonthViewDefinition : ViewDefinitionBase
    {
        public MonthViewDefinition() { VisibleDays = 42; Title = "Month"; }

        public override Orientation GetOrientation() => Orientation.Horizontal;

        /// <summary>The first day of the week that holds the first day of the month.</summary>
        protected override DateTime GetVisibleRangeStart(DateTime currentDate, CultureInfo culture, DayOfWeek? firstDayOfWeek) =>
            CalendarHelper.GetFirstDayOfWeek(new DateTime(currentDate.Year, currentDate.Month, 1), firstDayOfWeek ?? culture.DateTimeFormat.FirstDayOfWeek);
    }

    public enum TickType { Major, Minor }

    public class TickData
    {
        public TickData(DateTime dateTime, TickType type) { DateTime = dateTime; Type = type; }
        public DateTime DateTime { get; }
        public TickType Type { get; }
    }

    /// <summary>A line of the time ruler.</summary>
    public class TimeRulerLine : Control { }

    public abstract class ScheduleViewStyleSelector : StyleSelector
    {
        public virtual Style SelectStyle(object item, DependencyObject container, ViewDefinitionBase activeViewDefinition) => null;

        public override Style SelectStyle(object item, DependencyObject container) =>
            SelectStyle(item, container, container?.ParentOfType<ScheduleViewBase>()?.ActiveViewDefinition);
    }

    public class OrientedTimeRulerItemStyleSelector : ScheduleViewStyleSelector
    {
        public Style HorizontalStyle { get; set; }
        public Style VerticalStyle { get; set; }

        public override Style SelectStyle(object item, DependencyObject container, ViewDefinitionBase activeViewDefinition) =>
            activeViewDefinition?.GetOrientation() == Orientation.Horizontal ? HorizontalStyle : VerticalStyle;
    }

    public abstract class ScheduleViewDataTemplateSelector : DataTemplateSelector
    {
        public virtual DataTemplate SelectTemplate(object item, DependencyObject container, ViewDefinitionBase activeViewDefinition) => null;

        public override DataTemplate SelectTemplate(object item, DependencyObject container) =>
            SelectTemplate(item, container, container?.ParentOfType<ScheduleViewBase>()?.ActiveViewDefinition);
    }

    /// <summary>What is dragged or resized: the appointment(s), where from, and the slots it lands on.</summary>
    public class DragDropState
    {
        public IAppointment Appointment { get; set; }
        public IEnumerable<IAppointment> DraggedAppointments { get; set; } = new IAppointment[0];
        public IEnumerable<Slot> DestinationSlots { get; set; } = new Slot[0];
        public IEnumerable SourceAppointmentsSource { get; set; }
        public ScheduleViewBase ScheduleView { get; set; }
    }

    /// <summary>Moves and resizes appointments onto the destination slots.</summary>
    public class ScheduleViewDragDropBehavior
    {
        public virtual bool CanStartDrag(DragDropState state) => state.Appointment != null;

        public virtual void Drop(DragDropState state)
        {
            var slot = state.DestinationSlots.FirstOrDefault();
            if (slot == null) return;
            foreach (var appointment in state.DraggedAppointments.DefaultIfEmpty(state.Appointment).Where(a => a != null))
            {
                var length = appointment.End - appointment.Start;
                appointment.Start = slot.Start;
                appointment.End = slot.Start + length;
                if (slot.Resources.Count > 0)
                {
                    appointment.Resources.Clear();
                    foreach (var resource in slot.Resources) appointment.Resources.Add(resource);
                }
            }
        }

        public virtual void Resize(DragDropState state)
        {
            var slot = state.DestinationSlots.FirstOrDefault();
            if (slot == null || state.Appointment == null) return;
            state.Appointment.Start = slot.Start;
            state.Appointment.End = slot.End;
        }

        public virtual void DragDropCompleted(DragDropState state) { }
    }
}
