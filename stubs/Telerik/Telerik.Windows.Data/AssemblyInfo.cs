// Stands in for Telerik UI for WPF (assembly Telerik.Windows.Data), which is not served here.
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.telerik.com/2008/xaml/presentation", "Telerik.Windows.Data")]
