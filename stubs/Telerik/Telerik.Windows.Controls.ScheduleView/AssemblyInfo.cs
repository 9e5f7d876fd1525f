// Stands in for Telerik UI for WPF (assembly Telerik.Windows.Controls.ScheduleView), which is not served here.
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.telerik.com/2008/xaml/presentation", "Telerik.Windows.Controls")]
[assembly: XmlnsDefinition("http://schemas.telerik.com/2008/xaml/presentation", "Telerik.Windows.Controls.ScheduleView")]
// The same namespaces under the spelling one page uses (XML namespaces are case-sensitive).
[assembly: XmlnsDefinition("http://schemas.telerik.com/2008/XAML/Presentation", "Telerik.Windows.Controls")]
[assembly: XmlnsDefinition("http://schemas.telerik.com/2008/XAML/Presentation", "Telerik.Windows.Controls.ScheduleView")]
