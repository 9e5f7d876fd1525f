// Stands in for Telerik UI for WPF (Telerik.Windows.Data descriptors), which is not served here.
// A grid turns these descriptors into the SortDescriptions/GroupDescriptions of its WPF collection view.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;

namespace Telerik.Windows.Data
{
    /// <summary>Anything that sorts a view by one member.</summary>
    public interface ISortDescriptor
    {
        ListSortDirection SortDirection { get; set; }
        /// <summary>The property path the view sorts by.</summary>
        string SortMember { get; }
    }

    /// <summary>Anything that groups a view by one member.</summary>
    public interface IGroupDescriptor
    {
        ListSortDirection? SortDirection { get; set; }
        /// <summary>The property path the view groups by.</summary>
        string GroupMember { get; }
    }

    public class SortDescriptor : DependencyObject, ISortDescriptor
    {
        public string Member { get; set; }
        public ListSortDirection SortDirection { get; set; }
        string ISortDescriptor.SortMember => Member;
    }

    public class GroupDescriptor : DependencyObject, IGroupDescriptor
    {
        public string Member { get; set; }
        public Type MemberType { get; set; }
        public ListSortDirection? SortDirection { get; set; }
        public object DisplayContent { get; set; }
        string IGroupDescriptor.GroupMember => Member;
    }

    public class SortDescriptorCollection : ObservableCollection<ISortDescriptor> { }

    public class GroupDescriptorCollection : ObservableCollection<IGroupDescriptor> { }

    public enum FilterOperator
    {
        IsLessThan, IsLessThanOrEqualTo, IsEqualTo, IsNotEqualTo, IsGreaterThanOrEqualTo, IsGreaterThan,
        StartsWith, EndsWith, Contains, DoesNotContain, IsContainedIn, IsNotContainedIn,
        IsNull, IsNotNull, IsEmpty, IsNotEmpty
    }

    public enum FilterCompositionLogicalOperator { And, Or }
}
